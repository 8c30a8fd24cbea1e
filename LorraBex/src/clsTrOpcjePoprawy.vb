' Represents one named entry with an integer key, stored through BasicClasses.clsSqlRunner under
' the query key "cls_opcje_poprawy" in the "queries_tracking" group. It can be built empty, from a
' known id and name, or loaded by id with query 1; Save then runs query 2 to insert when Id is -1
' and reads back the new key, or query 3 to update, and Delete runs query 4. PobierzWszystkieOpcje
' runs query 5 and returns all rows as a DataTable, and ToString gives the name.
Option Strict On
Option Explicit On

Imports System.Data.Odbc
Imports BasicClasses


Public Class clsTrOpcjePoprawy
    ''' <summary>
    ''' Row key; -1 means not yet inserted and sends Save down the insert path.
    ''' </summary>
    Private mvarId As Integer
    Private mvarNazwa As String
#Region "Fields"
    Public Property Id() As Integer
        Set(ByVal value As Integer)
            mvarId = value
        End Set
        Get
            Return mvarId
        End Get
    End Property

    Public Property Nazwa() As String
        Set(ByVal value As String)
            mvarNazwa = value
        End Set
        Get
            Return mvarNazwa
        End Get
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        ' New entries start unsaved with an empty name.
        mvarId = -1
        mvarNazwa = String.Empty
    End Sub


    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader

        ' Id is taken as given even if no row is found; then the name stays Nothing instead of the
        ' empty string used for new entries.
        mvarId = ID

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcje_poprawy", 1, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_opcje_poprawy", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With

            If lvarReader.HasRows Then
                Do While lvarReader.Read()
                    ' A null nazwa becomes an empty string; if several rows come back, the last
                    ' one read is kept.
                    mvarNazwa = CStr(IIf(IsDBNull(lvarReader!nazwa), String.Empty, lvarReader!nazwa))
                Loop
            End If
            lvarReader.Close()
        End If
    End Sub
#End Region

#Region "Methods"

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader
        Dim RunnerQuery As clsSqlRunner
        lvarReader = Nothing

        If lvarDBHolder.IsOpen Then
            If (mvarId = -1) Then
                RunnerQuery = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_opcje_poprawy", 2, ErrorHandler)
                With RunnerQuery
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery()
                End With
                If lvarReader.HasRows Then
                    Do While lvarReader.Read()
                        ' The insert query returns the new key in its id column; it replaces -1 so
                        ' that repeated Save calls update the same row.
                        mvarId = CInt(lvarReader!id)
                    Loop
                End If
            Else
                RunnerQuery = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_opcje_poprawy", 3, ErrorHandler)
                With RunnerQuery
                    ' The key uses the same parameter name as load and delete.
                    .AddParameter("p_id_opcje_poprawy", CStr(mvarId))
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader
        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcje_poprawy", 4, ErrorHandler)
            With RunnerQuery
                ' Only the row is removed; this object keeps its Id and name, so a later Save
                ' would try an update for that key.
                .AddParameter("p_id_opcje_poprawy", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing, not an empty table, when the database is closed or no rows exist; callers
    ''' must test for Nothing.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim lvarReader As OdbcDataReader
        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcje_poprawy", 5, ErrorHandler)
            With RunnerQuery
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                Dim lvarTable As New DataTable
                ' DataTable.Load takes the reader's remaining rows and column schema into the new
                ' table.
                lvarTable.Load(lvarReader)
                Return lvarTable
            End If
            lvarReader.Close()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The name is the only display text, so this object can be put directly into lists that show
    ''' items through ToString.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarNazwa
    End Function
#End Region

End Class
