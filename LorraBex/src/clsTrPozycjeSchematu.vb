' Holds one record of the cls_pozycje_schematu query set in fields and moves it to and from the
' database through clsSqlRunner queries in the queries_tracking group, where query numbers 1 to 4
' are used for load, insert, update and delete. A caller either builds an empty object, fills its
' properties and calls Save, or loads an existing row by passing its id to the database
' constructor. Save inserts while Id is still -1 and copies the id it gets back into the object,
' so a second Save on the same object updates instead of inserting again. Missing values use -1
' for integer ids, the literal text "null" for the other id and dimension strings, and an empty
' string for Uwagi.
Imports BasicClasses
Public Class clsTrPozycjeSchematu
    ''' <summary>
    ''' Stays -1 until Save inserts the row and reads back its id, or a caller sets it; Save uses it
    ''' to choose insert or update, and both the update and Delete use it as the row key.
    ''' </summary>
    Private mvarId As Integer
    Private mvarSchematId As Integer
    Private mvarWymiarWejsciowy As String
    Private mvarWymiarKoncowy As String
    ''' <summary>
    ''' Kept as text so the sentinel "null" can stand for no value; mvarPakowanieId and
    ''' mvarGrupaMaszynyId below follow the same rule.
    ''' </summary>
    Private mvarPracownikId As String
    Private mvarPakowanieId As String
    Private mvarUwagi As String
    Private mvarGrupaMaszynyId As String
    Private mvarOpcjaPozycjiSchematuId As Integer
    Private mvarStatusId As Integer

    Public Property Id() As Integer
        Get
            Return mvarId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarId = vNewValue
        End Set
    End Property


    Public Property WymiarWejsciowy() As String
        Get
            Return mvarWymiarWejsciowy
        End Get
        Set(ByVal vNewValue As String)
            mvarWymiarWejsciowy = vNewValue
        End Set
    End Property

    Public Property WymiarKoncowy() As String
        Get
            Return mvarWymiarKoncowy
        End Get
        Set(ByVal vNewValue As String)
            mvarWymiarKoncowy = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The property is String over an Integer field, so a value that is set is converted to a whole
    ''' number and must be numeric text, and a get returns the number as text, for example -1 comes
    ''' back as "-1".
    ''' </summary>
    Public Property SchematId() As String
        Get
            Return mvarSchematId
        End Get
        Set(ByVal vNewValue As String)
            mvarSchematId = vNewValue
        End Set
    End Property

    Public Property PracownikId() As String
        Get
            Return mvarPracownikId
        End Get
        Set(ByVal vNewValue As String)
            mvarPracownikId = vNewValue
        End Set
    End Property

    Public Property PakowanieId() As String
        Get
            Return mvarPakowanieId
        End Get
        Set(ByVal vNewValue As String)
            mvarPakowanieId = vNewValue
        End Set
    End Property

    Public Property Uwagi() As String
        Get
            Return mvarUwagi
        End Get
        Set(ByVal vNewValue As String)
            mvarUwagi = vNewValue
        End Set
    End Property

    Public Property GrupaMaszynyId() As String
        Get
            Return mvarGrupaMaszynyId
        End Get
        Set(ByVal vNewValue As String)
            mvarGrupaMaszynyId = vNewValue
        End Set
    End Property


    Public Property OpcjaPozycjiSchematuId() As Integer
        Get
            Return mvarOpcjaPozycjiSchematuId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarOpcjaPozycjiSchematuId = vNewValue
        End Set
    End Property

    Public Property StatusId() As Integer
        Get
            Return mvarStatusId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarStatusId = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Prepares an object for insertion: Id of -1 makes Save pick the insert query, and every other
    ''' field starts at the same sentinel that the database constructor uses for a DBNull column.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarSchematId = -1
        mvarWymiarWejsciowy = "null"
        mvarWymiarKoncowy = "null"

        mvarPracownikId = "null"
        mvarPakowanieId = "null"
        mvarUwagi = String.Empty
        mvarGrupaMaszynyId = "null"
        mvarOpcjaPozycjiSchematuId = -1
        mvarStatusId = -1

    End Sub

    ''' <summary>
    ''' Fills every field from arguments without touching the database; the Double dimensions and
    ''' the Integer packing and machine-group ids are converted to text on assignment, so 12.5 is
    ''' stored as "12.5" in the current culture's number format.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal SchematId As Integer, ByVal WymiarWejsciowy As Double, ByVal WymiarKoncowy As Double, ByVal PracownikId As String, ByVal PakowanieId As Integer, ByVal Uwagi As String, ByVal GrupaMaszynyId As Integer, ByVal OpcjaPozycjiSchematuId As Integer, ByVal StatusId As Integer)
        mvarId = Id
        mvarSchematId = SchematId
        mvarWymiarWejsciowy = WymiarWejsciowy
        mvarWymiarKoncowy = WymiarKoncowy
        mvarPracownikId = PracownikId
        mvarPakowanieId = PakowanieId
        mvarUwagi = Uwagi
        mvarGrupaMaszynyId = GrupaMaszynyId
        mvarOpcjaPozycjiSchematuId = OpcjaPozycjiSchematuId
        mvarStatusId = StatusId
    End Sub

    ''' <summary>
    ''' Loads the row whose id is ID with query 1; when the connection is closed or no row matches,
    ''' only Id is set and the other fields keep the type defaults (0 for integers, Nothing for
    ''' strings), not the sentinels of the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarQRunner As clsSqlRunner

        Dim lvarDataReader As Odbc.OdbcDataReader = Nothing

        'save the ID for the current object
        mvarId = ID

        If lvarDbHolder.IsOpen Then
            lvarQRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_pozycje_schematu", 1, ErrorHandler)
            With lvarQRunner
                'input parameters
                .AddParameter("p_id_pozycje_schematu", mvarId)
            End With
            lvarDataReader = lvarQRunner.ExecuteQuery

            'set all the values coming from the LvarDataReader
            If lvarDataReader.HasRows Then
                ' Every returned row is read and the last one wins; each DBNull column is replaced
                ' by the same sentinel the parameterless constructor uses, so a loaded object and
                ' a new one mark missing values alike.
                While lvarDataReader.Read
                    mvarSchematId = IIf(IsDBNull(lvarDataReader.Item("schemat_id")) = True, -1, lvarDataReader.Item("schemat_id"))
                    mvarWymiarWejsciowy = IIf(IsDBNull(lvarDataReader.Item("wymiar_wejsciowy")) = True, "null", lvarDataReader.Item("wymiar_wejsciowy"))
                    mvarWymiarKoncowy = IIf(IsDBNull(lvarDataReader.Item("wymiar_koncowy")) = True, "null", lvarDataReader.Item("wymiar_koncowy"))
                    mvarPracownikId = IIf(IsDBNull(lvarDataReader.Item("pracownik_id")) = True, "null", lvarDataReader.Item("pracownik_id"))
                    mvarPakowanieId = IIf(IsDBNull(lvarDataReader.Item("pakowanie_id")) = True, "null", lvarDataReader.Item("pakowanie_id"))
                    mvarUwagi = IIf(IsDBNull(lvarDataReader.Item("uwagi")) = True, String.Empty, lvarDataReader.Item("uwagi"))
                    mvarGrupaMaszynyId = IIf(IsDBNull(lvarDataReader.Item("grupa_maszyny_id")) = True, "null", lvarDataReader.Item("grupa_maszyny_id"))

                    mvarOpcjaPozycjiSchematuId = IIf(IsDBNull(lvarDataReader.Item("opcja_pozycji_schematu_id")) = True, -1, lvarDataReader.Item("opcja_pozycji_schematu_id"))
                    mvarStatusId = IIf(IsDBNull(lvarDataReader.Item("status_id")) = True, -1, lvarDataReader.Item("status_id"))
                End While
            End If
            ' The reader is closed only inside the IsOpen branch, the one place where it was
            ' opened.
            lvarDataReader.Close()

        End If
    End Sub

    ''' <summary>
    ''' Writes the object back: an Id of -1 means it has never been stored and selects insert query
    ''' 2, and any other Id selects update query 3 keyed on that Id; nothing is sent when the
    ''' connection is not open.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarQRunner As clsSqlRunner
        Dim lvarDataReader As Odbc.OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then
            If mvarId = -1 Then 'Insert
                lvarQRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_pozycje_schematu", 2, ErrorHandler)
                With lvarQRunner
                    'Input Parameters
                    .AddParameter("p_schemat_id", mvarSchematId)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_pakowania_id", mvarPakowanieId)
                    .AddParameter("p_wymiar_wejsciowy", mvarWymiarWejsciowy)
                    .AddParameter("p_wymiar_koncowy", mvarWymiarKoncowy)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_grupa_maszyny_id", mvarGrupaMaszynyId)
                    .AddParameter("p_opcja_pozycji_schematu_id", mvarOpcjaPozycjiSchematuId)
                    .AddParameter("p_status_id", mvarStatusId)
                    'Execute the Query
                    lvarDataReader = .ExecuteQuery
                    'Update The current object with ID value
                    If lvarDataReader.HasRows Then
                        ' The insert query returns the new row's id in an id column, and copying
                        ' it into mvarId makes the next Save an update; if no row comes back, Id
                        ' stays -1 and a later Save inserts again.
                        While lvarDataReader.Read
                            mvarId = lvarDataReader.Item("id")
                        End While
                    End If
                End With
            Else

                ' The update sends every field, so a field still at its sentinel overwrites the
                ' stored value with -1, "null" or empty text.
                lvarQRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_pozycje_schematu", 3, ErrorHandler)
                With lvarQRunner
                    'Update
                    .AddParameter("p_id_pozycje_schematu", mvarId)
                    .AddParameter("p_schemat_id", mvarSchematId)
                    .AddParameter("p_wymiar_wejsciowy", mvarWymiarWejsciowy)
                    .AddParameter("p_wymiar_koncowy", mvarWymiarKoncowy)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_grupa_maszyny_id", mvarGrupaMaszynyId)
                    .AddParameter("p_opcja_pozycji_schematu_id", mvarOpcjaPozycjiSchematuId)
                    .AddParameter("p_status_id", mvarStatusId)
                    lvarDataReader = .ExecuteQuery

                End With
            End If
            ' One Close serves both branches, since each of them assigns lvarDataReader from
            ' ExecuteQuery.
            lvarDataReader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Removes the row keyed by the current Id with query 4; the fields, Id included, are left
    ''' unchanged, so calling Save on this object afterwards runs the update query, not an insert.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarQRunner As clsSqlRunner

        Dim lvarDataReader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            lvarQRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_pozycje_schematu", 4, ErrorHandler)
            With lvarQRunner
                'input parameters
                .AddParameter("p_id_pozycje_schematu", mvarId)
            End With
            lvarDataReader = lvarQRunner.ExecuteQuery
            lvarDataReader.Close()
        End If

    End Sub

End Class
