' Holds one record of the cls_schemat query group and moves it between the object and the database
' through clsSqlRunner, with query 1 to load by id, 2 to insert, 3 to update and 4 to delete. Save
' chooses insert or update by whether mvarId is still -1, and an insert writes the returned id
' back so later saves update. DataZmiany uses the text "null" as a marker: Save turns it into a
' bare NULL, while any other value is wrapped in single quotes before it is passed on. Every
' database method does nothing when the connection is not open. Errors are logged to ErrorHandler
' and rethrown as clsError.
Imports BasicClasses

Public Class clsTrSchemat

#Region "Members"
    ''' <summary>
    ''' -1 marks a record not yet inserted. Save relies on this to pick query 2 over query 3.
    ''' </summary>
    Private mvarId As Integer = -1
    Private mvarPozycjeZleceniaId As Integer = -1
    Private mvarPracownikId As Integer = -1
    ''' <summary>
    ''' Today is evaluated when the object is created, so the default is that day's date with no
    ''' time part. A load that finds DBNull uses Today at load time instead.
    ''' </summary>
    Private mvarDataUtworzenia As Date = Today
    Private mvarUwagi As String = String.Empty
    Private mvarIlosc As String = String.Empty
    ''' <summary>
    ''' The text "null" stands for no change date. Loading writes it for DBNull, and Save sends it
    ''' as an unquoted NULL. Any other text is sent quoted.
    ''' </summary>
    Private mvarDataZmiany As String = "null"
    Private mvarPracownikZmianyId As Integer = -1
#End Region

#Region "Properties"
    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property

    Public Property PozycjeZlecenieId() As Integer
        Get
            PozycjeZlecenieId = mvarPozycjeZleceniaId
        End Get
        Set(ByVal value As Integer)
            mvarPozycjeZleceniaId = value
        End Set
    End Property

    Public Property PracownikId() As Integer
        Get
            PracownikId = mvarPracownikId
        End Get
        Set(ByVal value As Integer)
            mvarPracownikId = value
        End Set
    End Property

    Public Property DataUtworzenia() As Date
        Get
            DataUtworzenia = mvarDataUtworzenia
        End Get
        Set(ByVal value As Date)
            mvarDataUtworzenia = value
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
    Public Property Ilosc() As String
        Get
            Ilosc = mvarIlosc
        End Get
        Set(ByVal value As String)
            mvarIlosc = value
        End Set
    End Property

    Public Property PracownikZmianyId() As Integer
        Get
            PracownikZmianyId = mvarPracownikZmianyId
        End Get
        Set(ByVal value As Integer)
            mvarPracownikZmianyId = value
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
    ''' Sets all eight fields without a database call. An Id of -1 makes the next Save insert.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal PozycjeZleceniaId As Integer, ByVal PracownikId As Integer, ByVal DataUtworzenia As Date, ByVal Uwagi As String, ByVal Ilosc As String, ByVal PracownikZmianyId As Integer, ByVal DataZmiany As String)
        mvarId = Id
        mvarPozycjeZleceniaId = PozycjeZleceniaId
        mvarPracownikId = PracownikId
        mvarDataUtworzenia = DataUtworzenia
        mvarUwagi = Uwagi
        mvarIlosc = Ilosc
        mvarPracownikZmianyId = PracownikZmianyId
        mvarDataZmiany = DataZmiany

    End Sub

    ''' <summary>
    ''' The id is converted with CStr for the p_id_schemat parameter. If the connection is closed or
    ''' no row matches, only Id is set and the rest keep their defaults, with no error.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try
            mvarId = ID

            Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

            If lvarDbHolder.IsOpen() Then
                Dim lvarSqlRunner As clsSqlRunner

                lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_schemat", 1, ErrorHandler)

                With lvarSqlRunner
                    .AddParameter("p_id_schemat", CStr(mvarId))
                    lvarOdbcReader = .ExecuteQuery

                End With

                ' With several rows each overwrites the previous one, so the last row wins.
                If lvarOdbcReader.HasRows Then
                    'while
                    While lvarOdbcReader.Read
                        mvarPozycjeZleceniaId = IIf(IsDBNull(lvarOdbcReader.Item("pozycje_zlecenia_id")), -1, lvarOdbcReader.Item("pozycje_zlecenia_id"))
                        mvarPracownikId = IIf(IsDBNull(lvarOdbcReader.Item("pracownik_id")), -1, lvarOdbcReader.Item("pracownik_id"))
                        ' A DBNull data_utworzenia becomes the current day, so a loaded record
                        ' always has some creation date.
                        mvarDataUtworzenia = IIf(IsDBNull(lvarOdbcReader.Item("data_utworzenia")), Today, lvarOdbcReader.Item("data_utworzenia"))
                        mvarUwagi = IIf(IsDBNull(lvarOdbcReader.Item("uwagi")), String.Empty, lvarOdbcReader.Item("uwagi"))
                        mvarIlosc = IIf(IsDBNull(lvarOdbcReader.Item("ilosc")), String.Empty, lvarOdbcReader.Item("ilosc"))
                        mvarPracownikZmianyId = IIf(IsDBNull(lvarOdbcReader.Item("pracownik_zmiany_id")), -1, lvarOdbcReader.Item("pracownik_zmiany_id"))
                        ' A non-null data_zmiany is stored as text here, so DataZmiany holds the
                        ' database's value rendered as a string, not a Date.
                        mvarDataZmiany = IIf(IsDBNull(lvarOdbcReader.Item("data_zmiany")), "null", lvarOdbcReader.Item("data_zmiany"))

                    End While

                End If
                lvarOdbcReader.Close()

            End If


        Catch Ex As Exception
            ' The real message goes to ErrorHandler, and the thrown clsError carries only the
            ' generic cannot-read text.
            ErrorHandler.AddError(New clsError(Ex.Message, clsApplicationConst.conErrorTypeError, Err))
            Dim lvarToRaise As New clsError(clsApplicationConst.conCantReadRecord, clsApplicationConst.conErrorTypeError, Err)
            Err.Clear()
            Throw lvarToRaise

        End Try

    End Sub
#End Region     'Constructors


#Region "Methods"
    ''' <summary>
    ''' Insert and update send the same seven data parameters. The update also sends p_id_schemat,
    ''' so any change to the field list must be made in both branches.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try

            If lvarDBHolder.IsOpen() Then
                Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

                Dim lvarSaveSqlRunner As clsSqlRunner

                If mvarId = -1 Then
                    'instantiate a Sql runner
                    lvarSaveSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_schemat", 2, ErrorHandler)

                    With lvarSaveSqlRunner
                        'add the necessary parameters
                        .AddParameter("p_pozycje_zlecenia_id", CStr(mvarPozycjeZleceniaId))
                        .AddParameter("p_pracownik_id", CStr(mvarPracownikId))
                        ' CStr formats the Date using the current culture's date settings, so the
                        ' text the query receives depends on the machine's regional format.
                        .AddParameter("p_data_utworzenia", CStr(mvarDataUtworzenia))
                        .AddParameter("p_uwagi", mvarUwagi)
                        .AddParameter("p_ilosc", mvarIlosc)
                        .AddParameter("p_pracownik_zmiany_id", CStr(mvarPracownikZmianyId))
                        ' Quoting happens here rather than in the query. If DataZmiany is "abc",
                        ' the parameter text is 'abc' including the quotes, and if it is exactly
                        ' "null", the text is NULL.
                        .AddParameter("p_data_zmiany", IIf(mvarDataZmiany = "null", "NULL", "'" & mvarDataZmiany.ToString() & "'"))

                        'execute the query
                        lvarOdbcReader = .ExecuteQuery


                    End With


                    ' Copies the inserted row's id into mvarId so the next Save updates. With no
                    ' rows returned, mvarId stays -1.
                    If lvarOdbcReader.HasRows Then
                        'while
                        While lvarOdbcReader.Read
                            mvarId = lvarOdbcReader.Item("id")
                        End While

                    End If
                Else
                    'instantiate a Sql runner
                    lvarSaveSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_schemat", 3, ErrorHandler)

                    With lvarSaveSqlRunner
                        'add the necessary parameters
                        .AddParameter("p_id_schemat", CStr(mvarId))
                        .AddParameter("p_pozycje_zlecenia_id", CStr(mvarPozycjeZleceniaId))
                        .AddParameter("p_pracownik_id", CStr(mvarPracownikId))
                        .AddParameter("p_data_utworzenia", CStr(mvarDataUtworzenia))
                        .AddParameter("p_uwagi", mvarUwagi)
                        .AddParameter("p_ilosc", mvarIlosc)
                        .AddParameter("p_pracownik_zmiany_id", CStr(mvarPracownikZmianyId))
                        ' Same marker handling as the insert branch: "null" becomes a bare NULL
                        ' and anything else is wrapped in single quotes.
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
    ''' Runs query 4 for mvarId without resetting it, so the object still looks stored after the
    ''' delete.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try
            Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

            If lvarDbHolder.IsOpen() Then
                Dim lvarSqlRunner As clsSqlRunner

                lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_schemat", 4, ErrorHandler)

                With lvarSqlRunner
                    .AddParameter("p_id_schemat", CStr(mvarId))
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
