' Holds one link between a scheme position id and a machine id, plus a Boolean Szereg flag, and
' copies it to and from the database through BasicClasses.clsSqlRunner. A caller builds it empty,
' from known values, or by id from an open database, then calls Save, which inserts when Id is -1
' and updates otherwise; Delete removes the row by Id. Each database call picks a stored query by
' the group "queries_tracking", the key "cls_maszyna_pozycji_schematu" and a number: 1 load, 2
' insert, 3 update, 4 delete. When the database is not open, none of these methods runs a query
' and none reports anything.
Option Strict On
Option Explicit On
Imports BasicClasses

Public Class clsTrMaszynaPozycjiSchematu
    ''' <summary>
    ''' Row key; -1 marks a record that has not been inserted yet, and Save uses that value alone to
    ''' choose between insert and update.
    ''' </summary>
    Private mvarId As Integer
    Private mvarPozycjeSchematuProdukcjiId As Integer
    Private mvarMaszynaId As Integer
    Private mvarSzereg As Boolean
#Region "Fields"
    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property
    Public Property PozycjeSchematuProdukcjiId() As Integer
        Get
            PozycjeSchematuProdukcjiId = mvarPozycjeSchematuProdukcjiId
        End Get
        Set(ByVal value As Integer)
            mvarPozycjeSchematuProdukcjiId = value
        End Set
    End Property
    Public Property MaszynaId() As Integer
        Get
            MaszynaId = mvarMaszynaId
        End Get
        Set(ByVal value As Integer)
            mvarMaszynaId = value
        End Set
    End Property
    Public Property Szereg() As Boolean
        Get
            Szereg = mvarSzereg
        End Get
        Set(ByVal value As Boolean)
            mvarSzereg = value
        End Set
    End Property
#End Region

#Region "Constructors"
    ' Constructor of new element
    Public Sub New()
        ' -1 in every id field means "not set"; Id = -1 makes the first Save take the insert path.
        mvarId = -1
        mvarPozycjeSchematuProdukcjiId = -1
        mvarMaszynaId = -1
        mvarSzereg = False
    End Sub

    ' Constructor of exists element
    Public Sub New(ByVal Id As Integer, ByVal PozycjeSchematuProdukcjiId As Integer, ByVal MaszynaId As Integer, ByVal Szereg As Boolean)
        mvarId = Id
        mvarPozycjeSchematuProdukcjiId = PozycjeSchematuProdukcjiId
        mvarMaszynaId = MaszynaId
        mvarSzereg = Szereg
    End Sub

    ' Constructor of exists element
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader

        ' Id is kept even when the database is closed or no row matches; in those cases the other
        ' fields stay at their type defaults (0 and False), not at the -1 markers of the
        ' parameterless constructor.
        mvarId = ID

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            ' ErrorHandler is passed on to the runner by reference; this class never reads it
            ' itself.
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_maszyna_pozycji_schematu", 1, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_maszyna_pozycji_schematu", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With

            ' Null columns fall back to -1 or False; if several rows come back, each overwrites
            ' the fields, so the last one read wins.
            If lvarReader.HasRows Then
                Do While lvarReader.Read()
                    mvarPozycjeSchematuProdukcjiId = CInt(IIf(IsDBNull(lvarReader!pozycje_schematu_id), -1, lvarReader!pozycje_schematu_id))
                    mvarMaszynaId = CInt(IIf(IsDBNull(lvarReader!maszyna_id), -1, lvarReader!maszyna_id))
                    mvarSzereg = CBool(IIf(IsDBNull(lvarReader!szereg), False, lvarReader!szereg))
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
            If (mvarId = -1) Then
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_maszyna_pozycji_schematu", 2, ErrorHandler)
                With RunnerQuery
                    .AddParameter("p_pozycje_schematu_id", CStr(mvarPozycjeSchematuProdukcjiId))
                    .AddParameter("p_maszyna_id", CStr(mvarMaszynaId))
                    ' CStr turns the Boolean into "True" or "False", so the flag travels to the
                    ' query as that text.
                    .AddParameter("p_szereg", CStr(mvarSzereg))
                    lvarReader = .ExecuteQuery()
                End With
                ' The insert query is read as a result set whose id column holds the new key; it
                ' replaces -1 so a later Save updates instead of inserting again, and if no row
                ' comes back Id stays -1.
                If lvarReader.HasRows Then
                    Do While lvarReader.Read()
                        mvarId = CInt(lvarReader!id)
                    Loop
                End If
            Else
                ' Update path: sends the key together with every field, so all columns of the row
                ' are rewritten from this object.
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_maszyna_pozycji_schematu", 3, ErrorHandler)
                With RunnerQuery
                    .AddParameter("p_id_maszyna_pozycji_schematu", CStr(mvarId))
                    .AddParameter("p_pozycje_schematu_id", CStr(mvarPozycjeSchematuProdukcjiId))
                    .AddParameter("p_maszyna_id", CStr(mvarMaszynaId))
                    .AddParameter("p_szereg", CStr(mvarSzereg))
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Removes the row whose key is the current Id; the object keeps its values and Id afterwards,
    ''' so a later Save on it would take the update path for that key.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_maszyna_pozycji_schematu", 4, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_maszyna_pozycji_schematu", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If

    End Sub
#End Region

End Class
