' Stores one e-mail address and the KlientId it belongs to, and reads and writes it through the
' numbered cls_email queries in queries_oem. The three constructors build an empty instance, an
' instance from given values, or an instance loaded by id with query 1. Save runs query 2 to
' insert when Id is still -1 and copies the returned id back, so a later Save runs query 3 to
' update instead. Delete runs query 4, and the shared PobierzWszystkieEmail lists one KlientId's
' addresses with query 5. Every database method does nothing when the passed clsDataBase is not
' open.
Imports BasicClasses

Public Class clsEmail

    Private mvarId As Integer
    Public Property Id() As Integer
        Get
            Return mvarId
        End Get
        Set(Value As Integer)
            mvarId = Value
        End Set
    End Property

    Private mvarKlientId As Integer
    Public Property KlientId() As Integer
        Get
            Return mvarKlientId
        End Get
        Set(value As Integer)
            mvarKlientId = value
        End Set
    End Property

    Private mvarEmail As String
    Public Property Email() As String
        Get
            Return mvarEmail
        End Get
        Set(value As String)
            mvarEmail = value
        End Set
    End Property

    ''' <summary>
    ''' Both ids start at -1 to mark an address that is not yet stored and has no KlientId; Save
    ''' relies on Id = -1 to choose the insert query.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarKlientId = -1
        mvarEmail = String.Empty
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal KlientId As Integer, ByVal Email As String)
        mvarId = Id
        mvarKlientId = KlientId
        mvarEmail = Email
    End Sub

    ''' <summary>
    ''' If the connection is closed or no row matches, only Id is set. Email then stays Nothing and
    ''' KlientId stays 0, not the defaults of the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        mvarId = ID
        Dim ldtr As Odbc.OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_email", 1, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_email", mvarId)
                ldtr = .ExecuteQuery()
            End With
            If ldtr.HasRows Then
                ' When several rows come back, the fields keep the values of the last row read.
                Do While ldtr.Read()
                    ' DB nulls become String.Empty and -1, the same values the empty constructor
                    ' uses.
                    mvarEmail = IIf(IsDBNull(ldtr.Item("email")), String.Empty, ldtr.Item("email"))
                    mvarKlientId = IIf(IsDBNull(ldtr.Item("klient_id")), -1, ldtr.Item("klient_id"))
                Loop
            End If
            ldtr.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldtr As Odbc.OdbcDataReader = Nothing
        If lvarDBHolder.IsOpen Then
            If mvarId = -1 Then
                'INSERT
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_email", 2, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_klient_id", mvarKlientId)
                    .AddParameter("p_email", mvarEmail)
                    ldtr = .ExecuteQuery()
                End With
                ' The new key is read from an id column in the insert's result. If no row is
                ' returned, Id stays -1 and the next Save inserts again.
                If ldtr.HasRows Then
                    Do While ldtr.Read()
                        mvarId = ldtr.Item("id")
                    Loop
                End If
            Else
                'UPDATE
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_email", 3, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_id_email", mvarId)
                    .AddParameter("p_klient_id", mvarKlientId)
                    .AddParameter("p_email", mvarEmail)
                    ldtr = .ExecuteQuery()
                End With
            End If
            ldtr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes by the current Id only. The object keeps its values, so calling Save afterwards with
    ''' that Id would take the update path.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldtr As Odbc.OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_email", 4, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_email", mvarId)
                ldtr = .ExecuteQuery()
            End With
            ldtr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing both when the connection is closed and when the KlientId has no addresses,
    ''' so callers must test for Nothing rather than for an empty table.
    ''' </summary>
    Public Shared Function PobierzWszystkieEmail(ByVal lvarDbHolder As clsDataBase, ByVal lvarKlientId As Integer, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim ldtr As Odbc.OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_email", 5, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_klient_id", lvarKlientId)
                ldtr = .ExecuteQuery()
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
    ''' Gives the bare address, for example when the object is listed in a control.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarEmail
    End Function

End Class
