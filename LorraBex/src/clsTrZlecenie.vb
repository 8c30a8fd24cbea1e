' Holds one record of the cls_zlecenie query group and moves it between the object and the
' database through clsSqlRunner, with query 1 to load, 2 to insert, 3 to update and 4 to delete.
' Save inserts while mvarId is -1 and writes the returned id back, so later saves update the same
' row. Dates are sent as CStr text, while the DataZmiany text uses "null" as a marker for a bare
' NULL and is otherwise quoted. Every database method needs an open clsDataBase and silently does
' nothing otherwise. Errors are logged to ErrorHandler and rethrown as clsError.
Imports BasicClasses

Public Class clsTrZlecenie

#Region "Members"
    ''' <summary>
    ''' -1 means the row has not been inserted yet. Save uses it to choose query 2.
    ''' </summary>
    Private mvarId As Integer = -1
    Private mvarOemId As Integer = -1
    Private mvarNumer As String = String.Empty
    ''' <summary>
    ''' Nothing for a Date is the type's default value (Date.MinValue), not a null. Both dates keep
    ''' that value until set or loaded, and a DBNull on load sets it again.
    ''' </summary>
    Private mvarTermin As Date = Nothing
    Private mvarKlientId As Integer = -1
    Private mvarUwagi As String = String.Empty
    Private mvarDataZamowienia As Date = Nothing
    Private mvarStatusId As Integer = -1
    ''' <summary>
    ''' The text "null" marks no change date. Save sends it as an unquoted NULL and wraps any other
    ''' value in single quotes.
    ''' </summary>
    Private mvarDataZmiany As String = "null"
#End Region

#Region "Properties"
    Public Property ID() As Integer
        Get
            ID = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property


    Public Property OemId() As Integer
        Get
            OemId = mvarOemId
        End Get
        Set(ByVal value As Integer)
            mvarOemId = value
        End Set
    End Property


    Public Property Numer() As String
        Get
            Numer = mvarNumer
        End Get
        Set(ByVal value As String)
            mvarNumer = value
        End Set
    End Property

    Public Property Termin() As Date
        Get
            Termin = mvarTermin
        End Get
        Set(ByVal value As Date)
            mvarTermin = value
        End Set
    End Property

    Public Property KlientID() As Integer
        Get
            KlientID = mvarKlientId
        End Get
        Set(ByVal value As Integer)
            mvarKlientId = value
        End Set
    End Property

    Public Property Uwagi() As String
        Get
            Uwagi = mvarUwagi
        End Get
        Set(ByVal value As String)
            mvarUwagi = value
        End Set
    End Property

    Public Property DataZamowienia() As Date
        Get
            DataZamowienia = mvarDataZamowienia
        End Get
        Set(ByVal value As Date)
            mvarDataZamowienia = value
        End Set
    End Property

    Public Property StatusId() As Integer
        Get
            StatusId = mvarStatusId
        End Get
        Set(ByVal value As Integer)
            mvarStatusId = value
        End Set
    End Property


    Public Property DataZmiany() As String
        Get
            DataZmiany = mvarDataZmiany
        End Get
        Set(ByVal value As String)
            mvarDataZmiany = value
        End Set
    End Property

#End Region   'Properties

#Region "Constructors"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The id is set first. When the connection is closed or no row matches, the object has that id
    ''' with all other fields at their defaults, and no error is raised.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try
            mvarId = ID

            Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

            If lvarDbHolder.IsOpen() Then
                Dim lvarSqlRunner As clsSqlRunner

                lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_zlecenie", 1, ErrorHandler)

                With lvarSqlRunner
                    .AddParameter("p_id_zlecenie", CStr(mvarId))
                    lvarOdbcReader = .ExecuteQuery

                End With

                ' Each row read replaces every field, so the last row wins. DBNull columns fall
                ' back to the declared defaults.
                If lvarOdbcReader.HasRows Then
                    'while
                    While lvarOdbcReader.Read
                        mvarOemId = IIf(IsDBNull(lvarOdbcReader.Item("oem_id")), -1, lvarOdbcReader.Item("oem_id"))
                        mvarNumer = IIf(IsDBNull(lvarOdbcReader.Item("numer")), String.Empty, lvarOdbcReader.Item("numer"))
                        ' Because Nothing becomes the default Date, a null termin or
                        ' data_zamowienia cannot be told apart from a real minimum date after
                        ' loading.
                        mvarTermin = IIf(IsDBNull(lvarOdbcReader.Item("termin")), Nothing, lvarOdbcReader.Item("termin"))
                        mvarKlientId = IIf(IsDBNull(lvarOdbcReader.Item("klient_id")), -1, lvarOdbcReader.Item("klient_id"))
                        mvarUwagi = IIf(IsDBNull(lvarOdbcReader.Item("uwagi")), String.Empty, lvarOdbcReader.Item("uwagi"))
                        mvarDataZamowienia = IIf(IsDBNull(lvarOdbcReader.Item("data_zamowienia")), Nothing, lvarOdbcReader.Item("data_zamowienia"))
                        mvarStatusId = IIf(IsDBNull(lvarOdbcReader.Item("status_id")), -1, lvarOdbcReader.Item("status_id"))
                        mvarDataZmiany = IIf(IsDBNull(lvarOdbcReader.Item("data_zmiany")), "null", lvarOdbcReader.Item("data_zmiany"))

                    End While

                End If
                lvarOdbcReader.Close()
            End If
        Catch Ex As Exception
            ' Logs the underlying message to ErrorHandler, then throws a clsError carrying only
            ' the generic cannot-read text.
            ErrorHandler.AddError(New clsError(Ex.Message, clsApplicationConst.conErrorTypeError, Err))
            Dim lvarToRaise As New clsError(clsApplicationConst.conCantReadRecord, clsApplicationConst.conErrorTypeError, Err)
            Err.Clear()
            Throw lvarToRaise

        End Try

    End Sub
#End Region     'Constructors


#Region "Methods"
    ''' <summary>
    ''' mvarId of -1 selects query 2 with the eight data fields. Any other value selects query 3
    ''' with p_id_zlecenie added, so any new field must be added to both branches.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Try

            If lvarDBHolder.IsOpen() Then
                Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

                Dim lvarSaveSqlRunner As clsSqlRunner

                If mvarId = -1 Then
                    'instantiate a Sql runner
                    lvarSaveSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_zlecenie", 2, ErrorHandler)

                    With lvarSaveSqlRunner
                        'add the necessary parameters
                        .AddParameter("p_oem_id", CStr(mvarOemId))
                        .AddParameter("p_numer", mvarNumer)
                        ' CStr formats the Date by the current culture. An unset Termin sends the
                        ' default Date's text rather than NULL.
                        .AddParameter("p_termin", CStr(mvarTermin))
                        .AddParameter("p_klient_id", CStr(mvarKlientId))
                        .AddParameter("p_uwagi", mvarUwagi)
                        .AddParameter("p_data_zamowienia", CStr(mvarDataZamowienia))
                        .AddParameter("p_status_id", CStr(mvarStatusId))
                        ' If DataZmiany is "abc" the parameter is 'abc' with the quotes already
                        ' added, and if it is exactly "null" the parameter is NULL.
                        .AddParameter("p_data_zmiany", IIf(mvarDataZmiany = "null", "NULL", "'" & mvarDataZmiany.ToString() & "'"))

                        'execute the query
                        lvarOdbcReader = .ExecuteQuery


                    End With


                    ' Stores the returned id so the object switches to the update branch. If no
                    ' row comes back, mvarId stays -1 and a retry inserts again.
                    If lvarOdbcReader.HasRows Then
                        'while
                        While lvarOdbcReader.Read
                            mvarId = lvarOdbcReader.Item("id")
                        End While

                    End If
                Else
                    'instantiate a Sql runner
                    lvarSaveSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_zlecenie", 3, ErrorHandler)

                    With lvarSaveSqlRunner
                        'add the necessary parameters
                        .AddParameter("p_id_zlecenie", CStr(mvarId))
                        .AddParameter("p_oem_id", CStr(mvarOemId))
                        .AddParameter("p_numer", mvarNumer)
                        .AddParameter("p_termin", CStr(mvarTermin))
                        .AddParameter("p_klient_id", CStr(mvarKlientId))
                        .AddParameter("p_uwagi", mvarUwagi)
                        .AddParameter("p_data_zamowienia", CStr(mvarDataZamowienia))
                        .AddParameter("p_status_id", CStr(mvarStatusId))
                        ' Same NULL-or-quoted handling as the insert branch.
                        .AddParameter("p_data_zmiany", IIf(mvarDataZmiany = "null", "NULL", "'" & mvarDataZmiany.ToString() & "'"))

                        'execute the query
                        lvarOdbcReader = .ExecuteQuery


                    End With


                End If
                lvarOdbcReader.Close()

            End If

        Catch Ex As Exception
            ErrorHandler.AddError(New clsError(Ex.Message, clsApplicationConst.conErrorTypeError, Err))

            Dim lvarToRaise As New clsError(clsApplicationConst.conCantSaveRecord, clsApplicationConst.conErrorTypeError, Ex)
            Err.Clear()
            Throw lvarToRaise

        End Try

    End Sub

    ''' <summary>
    ''' Runs query 4 for mvarId and leaves every field as it was, including the id.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try
            Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

            If lvarDbHolder.IsOpen() Then
                Dim lvarSqlRunner As clsSqlRunner

                lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_zlecenie", 4, ErrorHandler)

                With lvarSqlRunner
                    .AddParameter("p_id_zlecenie", CStr(mvarId))
                    lvarOdbcReader = .ExecuteQuery

                End With
                lvarOdbcReader.Close()

            End If

        Catch ex As Exception
            ErrorHandler.AddError(New clsError(ex.Message, clsApplicationConst.conErrorTypeError, Err))
            Dim lvarToRaise As New clsError(clsApplicationConst.conCantReadRecord, clsApplicationConst.conErrorTypeError, ex)
            Err.Clear()

            Throw lvarToRaise

        End Try

    End Sub

#End Region      'Methods

End Class
