' Represents one named entry with an integer key and keeps it in the database through
' BasicClasses.clsSqlRunner under the query key "cls_opcja". Instances are built empty, from a
' known id and name, or loaded by id; Save inserts when Id is -1 and takes the returned key,
' otherwise it updates, and Delete removes by Id. The shared PobierzWszystkieOpcje runs query 5
' and hands back all rows as a DataTable, and ToString returns the name so an instance shows as
' its name wherever it is turned into text.
Option Strict On
Option Explicit On
Imports BasicClasses

Public Class clsTrOpcje
    Private mvarId As Integer
    Private mvarNazwa As String
#Region "Fields"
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

#Region "Constructors"
    ' Constructor of new element
    Public Sub New()
        ' -1 marks an unsaved entry; the name starts as an empty string rather than Nothing.
        mvarId = -1
        mvarNazwa = String.Empty
    End Sub

    ' Constructor of exists element
    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    ' Constructor of exists element
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader

        ' Without an open database or a matching row the name stays Nothing, while Id keeps the
        ' value passed in.
        mvarId = ID

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcja", 1, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_opcja", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With

            If lvarReader.HasRows Then
                Do While lvarReader.Read()
                    ' A null nazwa becomes an empty string; with several rows the last one read
                    ' wins.
                    mvarNazwa = CStr(IIf(IsDBNull(lvarReader!nazwa), String.Empty, lvarReader!nazwa))
                Loop
            End If
            lvarReader.Close()
        End If
    End Sub
#End Region

#Region "Methods"
    Public Sub Save(ByVal lvarDBHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader
        Dim RunnerQuery As BasicClasses.clsSqlRunner
        lvarReader = Nothing

        If lvarDBHolder.IsOpen Then
            ' Insert branch: the new key comes back in the id column of the query result and
            ' replaces -1, so the next Save updates.
            If (mvarId = -1) Then
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_opcja", 2, ErrorHandler)
                With RunnerQuery
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery()
                End With
                If lvarReader.HasRows Then
                    Do While lvarReader.Read()
                        mvarId = CInt(lvarReader!id)
                    Loop
                End If
            Else
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_opcja", 3, ErrorHandler)
                With RunnerQuery
                    ' Here the key is passed as "p_id_opcje", not the "p_id_opcja" used by load
                    ' and delete, so a rename must keep each name exactly as it stands.
                    .AddParameter("p_id_opcje", CStr(mvarId))
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcja", 4, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_opcja", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing, not an empty table, when the database is closed or the query has no rows,
    ''' so callers must check for Nothing before using the result.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler) As DataTable
        Dim lvarReader As Odbc.OdbcDataReader
        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcja", 5, ErrorHandler)
            With RunnerQuery
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                Dim lvarTable As New DataTable
                ' DataTable.Load reads the remaining rows of the reader and builds the table's
                ' columns from its schema.
                lvarTable.Load(lvarReader)
                Return lvarTable
            End If
            lvarReader.Close()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Display text is the name only, so two entries with the same name look identical.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarNazwa
    End Function
#End Region

End Class
