' Represents one cls_funkcja row, an integer Id with a Nazwa, and moves it to and from the
' database through the numbered queries of queries_oem. The loading constructor runs query 1 for
' the given id. Save inserts with query 2 while Id is -1, writing the returned id back, and
' otherwise updates with query 3. Delete runs query 4, and PobierzWszystkieFunkcje returns every
' row of query 5 as a DataTable. All database work is skipped when the clsDataBase passed in is
' not open.
Imports BasicClasses

Public Class clsFunkcja

    ''' <summary>
    ''' Id Funkcji
    ''' </summary>

    Private mvarId As Integer
    Public Property Id() As Integer
        Get
            Return mvarId
        End Get
        Set(Value As Integer)
            mvarId = Value
        End Set
    End Property


    ''' <summary>
	''' Nazwa funkcji
	''' </summary>

    Private mvarNazwa As String
	Public Property Nazwa() As String
		Get
			Return mvarNazwa
		End Get
		Set(Value As String)
			mvarNazwa = Value
		End Set
	End Property

	''' <summary>
	''' The -1 Id is the marker Save uses to decide on an insert.
	''' </summary>
	Public Sub New()
        mvarId = -1
        mvarNazwa = ""
	End Sub

    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    ''' <summary>
    ''' If nothing is read, the object keeps the given Id with a Nothing Nazwa. Callers cannot tell
    ''' a missing row from a closed connection.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        mvarId = ID

        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim lvarSQLRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_funkcja", 1, ErrorHandler)

            With lvarSQLRunner
                .AddParameter("p_id_funkcja", mvarId)
                ldtr = .ExecuteQuery
            End With

            If ldtr.HasRows Then

                Do While ldtr.Read()

                    ' IIf turns a DB null into "". Repeated rows overwrite one another, leaving
                    ' the last.
                    mvarNazwa = IIf(IsDBNull(ldtr.Item("nazwa")), "", ldtr.Item("nazwa"))

                Loop
            End If
            ldtr.Close()
        End If

    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then

            ' The object only counts as new while Id is exactly -1.
            If mvarId = -1 Then
                Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_funkcja", 2, ErrorHandler)

                With lvarSQLRunner
                    .AddParameter("p_nazwa", mvarNazwa)
                    ldtr = .ExecuteQuery

                End With

                If ldtr.HasRows Then
                    Do While ldtr.Read()
                        ' After this the object is tied to the inserted row, and a second Save
                        ' becomes an update.
                        mvarId = ldtr.Item("id")
                    Loop
                End If

            Else
                'UPDATE
                Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_funkcja", 3, ErrorHandler)

                With lvarSQLRunner

                    .AddParameter("p_id_funkcja", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)

                    ldtr = .ExecuteQuery

                End With
            End If
            ldtr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Uses only Id; Nazwa plays no part in the delete.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_funkcja", 4, ErrorHandler)

            With lvarSqlRunner
                .AddParameter("p_id_funkcja", mvarId)
                ldtr = .ExecuteQuery
            End With
            ldtr.Close()
        End If
    End Sub


    ''' <summary>
    ''' The caller receives Nothing rather than an empty table when there are no rows or the
    ''' connection is closed.
    ''' </summary>
    Public Shared Function PobierzWszystkieFunkcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim ldtr As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_funkcja", 5, ErrorHandler)

            With lvarSqlRunner
                ldtr = .ExecuteQuery
            End With
            If ldtr.HasRows Then
                Dim ld As New DataTable
                ld.Load(ldtr)
                Return ld
            End If
            ldtr.Close()
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Returns the name as the display text of the object.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarNazwa
    End Function


End Class
