' Holds one record made of an integer id and a name, and moves it to and from the database through
' numbered queries of the cls_status_wysylki group in queries_oem, run by clsSqlRunner. An Id of
' -1 marks an object not yet stored. For such an object Save runs query 2 and takes the new id
' from its result, so a second Save on the same object runs query 3 instead. The loading
' constructor, Save and Delete all do nothing when the connection is not open, and
' PobierzWszystkieOpcje returns the rows of query 5 as a DataTable.
Imports System.Data.Odbc
Imports BasicClasses
Public Class clsStatusWysylki
#Region "properties"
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

#End Region

#Region "life&death"
    ''' <summary>
    ''' -1 is the marker Save checks to choose query 2 over query 3, so objects built here are
    ''' treated as not yet stored.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarNazwa = String.Empty
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    ''' <summary>
    ''' Fills the name from query 1 by id. This constructor sets only the id first, so with a closed
    ''' connection or no matching row Nazwa stays Nothing rather than an empty string.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        mvarId = ID
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status_wysylki", 1, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_status_wysylki", CStr(mvarId))
                MyReader = .ExecuteQuery
            End With

            If MyReader.HasRows Then
                ' If several rows come back, the last one read wins; a database null becomes an
                ' empty string.
                While MyReader.Read
                    mvarNazwa = IIf(IsDBNull(MyReader("nazwa")), "", MyReader("nazwa"))
                End While
            End If
            MyReader.Close()
        End If

    End Sub
#End Region

#Region "lib"
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then
            ' Example: a new object (Id -1) runs query 2 with its name; an id of 7 read from the
            ' result sets Id to 7, so the next Save passes 7 to query 3.
            If mvarId = -1 Then
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_status_wysylki", 2, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_nazwa", mvarNazwa)
                    MyReader = .ExecuteQuery
                End With
                If MyReader.HasRows Then
                    While MyReader.Read
                        mvarId = CType(MyReader("id"), Integer)
                    End While
                End If
            Else
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_status_wysylki", 3, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_id_status_wysylki", CStr(mvarId))
                    .AddParameter("p_nazwa", mvarNazwa)
                    MyReader = .ExecuteQuery
                End With
            End If
            MyReader.Close()
        End If

    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status_wysylki", 4, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_status_wysylki", CStr(mvarId))
                MyReader = .ExecuteQuery
            End With
            MyReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing rather than an empty table when the connection is closed or the query yields
    ''' no rows, so callers must check for Nothing before using the result.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim MyReader As OdbcDataReader = Nothing
        Dim dt As DataTable = Nothing
        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_status_wysylki", 5, ErrorHandler)
            With lvarSqlRunner
                MyReader = .ExecuteQuery
            End With
            If MyReader.HasRows Then
                dt = New DataTable
                dt.Load(MyReader)
            End If
            MyReader.Close()
        End If
        PobierzWszystkieOpcje = dt

    End Function
#End Region

#Region "overrides"
    ''' <summary>
    ''' Returns the name, so wherever the object is turned into text it appears as its name (Nothing
    ''' if never loaded).
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = mvarNazwa
    End Function
#End Region

End Class
