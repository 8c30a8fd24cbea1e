' Maps one row linking an offer id to an e-mail id onto an object with three integer ids, and
' reads, inserts, updates or deletes that row through clsSqlRunner over an ODBC reader. Every
' database method first checks that the clsDataBase holder is open and does nothing otherwise. An
' Id of -1 marks an object not yet stored: Save inserts it and takes the new id from the result,
' while any other Id makes Save update the existing row. The shared PobierzAdresEmail loads the
' rows returned for one offer id into a DataTable.
#Region "Imports"

Imports System.Data.Odbc
Imports BasicClasses
#End Region

#Region "Class - Emaile oferty"

Public Class clsOfertaAdresEmail

#Region "Properties"

    Private mvarId As Integer
    Public Property Id() As Integer
        Get
            Return mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property

    Private mvarOfertaId As Integer
    Public Property OfertaId() As Integer
        Get
            Return mvarOfertaId
        End Get
        Set(ByVal value As Integer)
            mvarOfertaId = value
        End Set
    End Property

    Private mvarEmailId As Integer
    Public Property EmailId() As Integer
        Get
            Return mvarEmailId
        End Get
        Set(ByVal value As Integer)
            mvarEmailId = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' -1 in all three ids marks a new object, which Save treats as an insert.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarOfertaId = -1
        mvarEmailId = -1
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal OfertaId As Integer, ByVal EmailId As Integer)
        mvarId = Id
        mvarOfertaId = OfertaId
        mvarEmailId = EmailId
    End Sub

    ''' <summary>
    ''' Loads an existing row by id. The fields are not preset to -1 here, so if the holder is
    ''' closed or no row matches, OfertaId and EmailId stay at the Integer default 0 while Id keeps
    ''' the passed value.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        mvarId = ID

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_oferta_adres_email", 1, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_oferta_adres_email", mvarId)
                lvarReader = .ExecuteQuery
            End With

            If lvarReader.HasRows Then
                ' Each Read overwrites the fields, so if several rows come back the last one wins;
                ' DBNull columns become -1 through IIf, whose Object result is converted to
                ' Integer on assignment.
                While lvarReader.Read
                    mvarOfertaId = IIf(IsDBNull(lvarReader.Item("oferta_id")), -1, lvarReader.Item("oferta_id"))
                    mvarEmailId = IIf(IsDBNull(lvarReader.Item("email_id")), -1, lvarReader.Item("email_id"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

#End Region

#Region "CRUD"

    ''' <summary>
    ''' Chooses insert or update from mvarId alone: an object built with the parameterless
    ''' constructor (Id -1) is inserted, and any other value updates the row with that id.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then

            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                        "queries_oem", "cls_oferta_adres_email", 2, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_email_id", mvarEmailId)
                    lvarReader = .ExecuteQuery
                End With
                ' The insert returns the new key in an id column, which replaces -1, so a later
                ' Save on the same object updates instead of inserting again.
                If lvarReader.HasRows Then
                    While lvarReader.Read
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                "queries_oem", "cls_oferta_adres_email", 3, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_id_oferta_adres_email", mvarId)
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_emailId", mvarEmailId)
                    lvarReader = .ExecuteQuery
                End With
            End If
            ' Closing here covers both branches, since each one assigns lvarReader.
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Removes the row with the current Id; the object's fields, Id included, are left unchanged
    ''' afterwards, so a later Save still takes the update branch.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                 "queries_oem", "cls_oferta_adres_email", 4, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_oferta_adres_email", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Shared lookup for one offer id. The table is created only when the reader has rows, so an
    ''' empty result or a closed holder returns Nothing rather than an empty DataTable, and callers
    ''' must test for Nothing.
    ''' </summary>
    Public Shared Function PobierzAdresEmail(ByVal lvarDbHolder As clsDataBase, ByVal lvarOfertaId As Integer, ByRef ErrorHandler As clsErrorHandler) As DataTable

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarTable As DataTable

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_oferta_adres_email", 5, ErrorHandler)

            With lvarRunner
                .AddParameter("p_oferta_id", lvarOfertaId)
                lvarReader = .ExecuteQuery
            End With

            If lvarReader.HasRows Then
                lvarTable = New DataTable()
                ' DataTable.Load reads the reader to the end, building the columns from the
                ' reader's schema.
                lvarTable.Load(lvarReader)
            End If
            lvarReader.Close()
        End If

        Return lvarTable
    End Function

#End Region

End Class

#End Region
