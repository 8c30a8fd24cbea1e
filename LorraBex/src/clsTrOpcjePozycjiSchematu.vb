Option Strict On
Option Explicit On
Imports BasicClasses

Public Class clsTrOpcjePozycjiSchematu
    ''' <summary>
    ''' Row key; the value -1 is the only signal Save uses to insert rather than update.
    ''' </summary>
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
        ' -1 marks an unsaved entry and the name starts empty, not Nothing.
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

        ' The passed Id is kept even when the database is closed or no row matches; the name then
        ' stays Nothing.
        mvarId = ID

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcja_pozycji_schematu", 1, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_opcja_pozycji_schematu", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With

            If lvarReader.HasRows Then
                Do While lvarReader.Read()
                    ' A null nazwa becomes an empty string; with several rows the last row read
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
            ' Insert branch: after the query, the id column of its result replaces -1; with no row
            ' returned Id stays -1 and the next Save inserts again.
            If (mvarId = -1) Then
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_opcja_pozycji_schematu", 2, ErrorHandler)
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
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_opcja_pozycji_schematu", 3, ErrorHandler)
                With RunnerQuery
                    ' Update identifies the row by the current Id and overwrites the name with
                    ' this object's value.
                    .AddParameter("p_id_opcja_pozycji_schematu", CStr(mvarId))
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
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcja_pozycji_schematu", 4, ErrorHandler)
            With RunnerQuery
                ' Deletes the row with the current Id; with Id = -1 the query still runs, with
                ' "-1" as the key.
                .AddParameter("p_id_opcja_pozycji_schematu", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing, not an empty table, when the database is closed or the query finds no rows,
    ''' so callers must check for Nothing.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler) As DataTable
        Dim lvarReader As Odbc.OdbcDataReader
        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_opcja_pozycji_schematu", 5, ErrorHandler)
            With RunnerQuery
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                Dim lvarTable As New DataTable
                ' DataTable.Load builds the columns from the reader's schema and copies its
                ' remaining rows.
                lvarTable.Load(lvarReader)
                Return lvarTable
            End If
            lvarReader.Close()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Display text is the name alone, so entries are told apart in lists only by their names.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarNazwa
    End Function
#End Region

End Class
