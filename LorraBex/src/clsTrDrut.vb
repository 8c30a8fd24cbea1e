' Keeps one record's values in fields and moves them to and from the database through
' clsSqlRunner, using query indices 1 to 4 of the queries_tracking / cls_drut pair. The loading
' constructor fills the fields for a given id. Save picks query index 2 or 3 depending on whether
' Id is still -1, and Delete passes only the id. Every database method does nothing unless the
' clsDataBase holder reports IsOpen, and each one closes the reader it gets back. The value -1 in
' the Id field is the shared state that decides which Save path runs, and Save replaces it with
' the id the database returns.
Option Explicit On

Imports BasicClasses
Imports System.Data.Odbc

Public Class clsTrDrut

    ''' <summary>
    ''' Save tests for exactly -1 to choose query index 2 over index 3, and the loading constructor
    ''' overwrites it with the requested id before anything else.
    ''' </summary>
    Private mvarId As Integer = -1 'local copy 
    ''' <summary>
    ''' Left unset, this holds the default Date value, which is also what a null data_utworzenia
    ''' loads as.
    ''' </summary>
    Private mvarDataUtworzenia As Date 'local copy 
    ''' <summary>
    ''' The Integer id fields start at -1, and a database null in their columns also loads as -1, so
    ''' -1 means no value both before and after loading.
    ''' </summary>
    Private mvarPozycjeSchematuProdukcjiId As Integer = -1 'local copy 
    Private mvarPracownikId As Integer = -1 'local copy 
    Private mvarMaszynaId As Integer = -1 'local copy 
    Private mvarPakowanieId As Integer = -1 'local copy 
    ''' <summary>
    ''' The String fields start empty, and a null in their column also loads as String.Empty.
    ''' </summary>
    Private mvarWymiarMin As String = String.Empty 'local copy 
    Private mvarWymiarMax As String = String.Empty
    Private mvarUwagi As String = String.Empty
    Private mvarOpcjaId As Integer = -1
    Private mvarParametrMaszyny As String = String.Empty

    ''' <summary>
    ''' These properties store whatever is set without checks. Setting Id to any value other than -1
    ''' makes Save send it as p_id_drut to query index 3.
    ''' </summary>
    Public Property Id() As Integer
        Get

            Id = mvarId

        End Get
        Set(ByVal value As Integer)

            mvarId = value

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

    Public Property PozycjeSchematuProdukcjiId() As Integer
        Get

            PozycjeSchematuProdukcjiId = mvarPozycjeSchematuProdukcjiId

        End Get
        Set(ByVal value As Integer)

            mvarPozycjeSchematuProdukcjiId = value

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

    Public Property MaszynaId() As Integer
        Get

            MaszynaId = mvarMaszynaId

        End Get
        Set(ByVal value As Integer)

            mvarMaszynaId = value

        End Set
    End Property

    Public Property PakowanieId() As Integer
        Get

            PakowanieId = mvarPakowanieId

        End Get
        Set(ByVal value As Integer)

            mvarPakowanieId = value

        End Set
    End Property

    Public Property WymiarMin() As String
        Get

            WymiarMin = mvarWymiarMin

        End Get
        Set(ByVal value As String)

            mvarWymiarMin = value

        End Set
    End Property

    Public Property WymiarMax() As String
        Get

            WymiarMax = mvarWymiarMax

        End Get
        Set(ByVal value As String)

            mvarWymiarMax = value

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

    Public Property OpcjaId() As Integer
        Get

            OpcjaId = mvarOpcjaId

        End Get
        Set(ByVal value As Integer)

            mvarOpcjaId = value

        End Set
    End Property

    Public Property ParametrMaszyny() As String
        Get

            ParametrMaszyny = mvarParametrMaszyny

        End Get
        Set(ByVal value As String)

            mvarParametrMaszyny = value

        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies every argument as given. Passing -1 as Id makes the next Save use query index 2 and
    ''' take the id returned by the database.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal DataUtworzenia As Date, ByVal PozycjeSchematuProdukcjiId As Integer, ByVal PracownikId As Integer,
            ByVal MaszynaId As Integer, ByVal PakowanieId As Integer, ByVal WymiarMin As String, ByVal WymiarMax As String,
                   ByVal Uwagi As String, ByVal OpcjaId As Integer, ByVal ParametrMaszyny As String)

        mvarId = Id
        mvarDataUtworzenia = DataUtworzenia
        mvarPozycjeSchematuProdukcjiId = PozycjeSchematuProdukcjiId
        mvarPracownikId = PracownikId
        mvarMaszynaId = MaszynaId
        mvarPakowanieId = PakowanieId
        mvarWymiarMin = WymiarMin
        mvarWymiarMax = WymiarMax
        mvarUwagi = Uwagi
        mvarOpcjaId = OpcjaId
        mvarParametrMaszyny = ParametrMaszyny

    End Sub

    ''' <summary>
    ''' The id is stored before the open check, so a closed connection leaves an object with this Id
    ''' but every other field at its initial value.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim MyReader As OdbcDataReader = Nothing

        mvarId = ID

        If lvarDbHolder.IsOpen Then
            ' Query index 1 receives the id as p_id_drut. The reader it returns is read below and
            ' closed once the rows are consumed.
            With New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_drut", 1, ErrorHandler)
                .AddParameter("p_id_drut", mvarId)
                MyReader = .ExecuteQuery()
            End With

            If MyReader.HasRows Then
                ' Each row read overwrites every field, so if several rows come back the last one
                ' wins. With no rows, all fields keep their initial values.
                While MyReader.Read
                    ' IIf returns Object, which is converted to the field's type on assignment.
                    ' For example, a null data_utworzenia becomes Nothing, which as a Date is the
                    ' type's default value.
                    mvarDataUtworzenia = IIf(IsDBNull(MyReader.Item("data_utworzenia")), Nothing, MyReader.Item("data_utworzenia"))
                    mvarPozycjeSchematuProdukcjiId = IIf(IsDBNull(MyReader.Item("pozycje_schematu_id")), -1, MyReader.Item("pozycje_schematu_id"))
                    mvarPracownikId = IIf(IsDBNull(MyReader.Item("pracownik_id")), -1, MyReader.Item("pracownik_id"))
                    mvarMaszynaId = IIf(IsDBNull(MyReader.Item("maszyna_id")), -1, MyReader.Item("maszyna_id"))
                    mvarPakowanieId = IIf(IsDBNull(MyReader.Item("pakowanie_id")), -1, MyReader.Item("pakowanie_id"))
                    mvarWymiarMin = IIf(IsDBNull(MyReader.Item("wymiar_min")), String.Empty, MyReader.Item("wymiar_min"))
                    mvarWymiarMax = IIf(IsDBNull(MyReader.Item("wymiar_max")), String.Empty, MyReader.Item("wymiar_max"))
                    mvarUwagi = IIf(IsDBNull(MyReader.Item("uwagi")), String.Empty, MyReader.Item("uwagi"))
                    mvarOpcjaId = IIf(IsDBNull(MyReader.Item("opcja_id")), -1, MyReader.Item("opcja_id"))
                    mvarParametrMaszyny = IIf(IsDBNull(MyReader.Item("parametr_maszyny")), String.Empty, MyReader.Item("parametr_maszyny"))

                End While
            End If
            MyReader.Close()

        End If

    End Sub

    ''' <summary>
    ''' Sends the current field values. Nothing happens if the holder is not open.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim MyReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then
            ' While Id is -1, query index 2 receives the ten data fields without an id. Otherwise
            ' query index 3 receives p_id_drut plus the same ten fields.
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_drut", 2, ErrorHandler)
                    .AddParameter("p_data_utworzenia", mvarDataUtworzenia)
                    .AddParameter("p_pozycje_schematu_id", mvarPozycjeSchematuProdukcjiId)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_maszyna_id", mvarMaszynaId)
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_wymiar_min", mvarWymiarMin)
                    .AddParameter("p_wymiar_max", mvarWymiarMax)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_opcja_id", mvarOpcjaId)
                    .AddParameter("p_parametr_maszyny", mvarParametrMaszyny)
                    MyReader = .ExecuteQuery()
                End With

                ' The last id column read becomes mvarId. If the query returns no rows, mvarId
                ' stays -1 and a later Save takes this same path again.
                If MyReader.HasRows Then
                    While MyReader.Read()
                        mvarId = MyReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_drut", 3, ErrorHandler)
                    .AddParameter("p_id_drut", mvarId)
                    .AddParameter("p_data_utworzenia", mvarDataUtworzenia)
                    .AddParameter("p_pozycje_schematu_id", mvarPozycjeSchematuProdukcjiId)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_maszyna_id", mvarMaszynaId)
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_wymiar_min", mvarWymiarMin)
                    .AddParameter("p_wymiar_max", mvarWymiarMax)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_opcja_id", mvarOpcjaId)
                    .AddParameter("p_parametr_maszyny", mvarParametrMaszyny)
                    MyReader = .ExecuteQuery()
                End With
            End If
            ' Both branches assign MyReader, so this single Close covers either path.
            MyReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Passes only the current Id to query index 4. mvarId is not reset afterwards, so a later Save
    ''' on this object takes the index 3 path with the same id.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_drut", 4, ErrorHandler)
                .AddParameter("p_id_drut", mvarId)
                MyReader = .ExecuteQuery
            End With
            MyReader.Close()
        End If

    End Sub

    Public Overrides Function ToString() As String
        ' The Integer is converted implicitly to its decimal text. For example, 42 becomes "42",
        ' and an object that has not been saved shows "-1".
        Return mvarId

    End Function

End Class
