' Holds one record of the cls_pozycje_zlecenia query set in fields and moves it between the
' program and the database through clsSqlRunner queries in the queries_tracking group, where query
' numbers 1 to 4 are used for load, insert, update and delete. A record is either built empty and
' filled through properties, or loaded by id through the database constructor; Save then inserts
' while Id is -1 and copies the returned id back, and otherwise updates. Missing values use -1 for
' integer ids, False for the two flags, an empty string for text fields, and the literal "null"
' for DataZmiany, which Save turns into NULL.
Imports BasicClasses
Public Class clsTrPozycjeZlecenia

    ''' <summary>
    ''' Stays -1 until an insert returns the new id or a caller sets it; Save compares it with -1 to
    ''' choose between insert and update, and both update and Delete send it as the row key.
    ''' </summary>
    Private mvarId As Integer
    Private mvarOemId As Integer
    Private mvarZlecenieId As Integer
    Private mvarGatunekId As Integer
    ''' <summary>
    ''' Wymiar, TolDolna, TolGorna, Wydluzenie, WytrzymaloscMin, WytrzymaloscMax and Ilosc are all
    ''' held as text, so this class does no numeric checking of them; an empty string means no value
    ''' and is what the database constructor puts in for DBNull.
    ''' </summary>
    Private mvarWymiar As String
    Private mvarSwiadectwo As Boolean
    Private mvarTolDolna As String
    Private mvarTolGorna As String
    Private mvarWydluzenie As String
    Private mvarWytrzymaloscMin As String
    Private mvarWytrzymaloscMax As String
    Private mvarIlosc As String
    Private mvarJednostkaMiaryId As Integer
    Private mvarUwagi As String
    Private mvarPakowanieId As Integer
    Private mvarPowierzonyMaterial As Boolean
    Private mvarMagazynId As Integer
    Private mvarStatusId As Integer
    ''' <summary>
    ''' Text in which the literal "null" means no value; both the parameterless constructor and a
    ''' DBNull column produce it, and Save checks for exactly that spelling.
    ''' </summary>
    Private mvarDataZmiany As String

    Public Property Id() As Integer
        Get
            Return mvarId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarId = vNewValue
        End Set
    End Property



   
    Public Property OemId() As Integer
        Get
            Return mvarOemId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarOemId = vNewValue
        End Set
    End Property

    Public Property ZlecenieId() As Integer
        Get
            Return mvarZlecenieId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarZlecenieId = vNewValue
        End Set
    End Property

    Public Property GatunekId() As Integer
        Get
            Return mvarGatunekId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarGatunekId = vNewValue
        End Set
    End Property


    Public Property Wymiar() As String
        Get
            Return mvarWymiar
        End Get
        Set(ByVal vNewValue As String)
            mvarWymiar = vNewValue
        End Set
    End Property

    Public Property Swiadectwo() As Boolean
        Get
            Return mvarSwiadectwo
        End Get
        Set(ByVal vNewValue As Boolean)
            mvarSwiadectwo = vNewValue
        End Set
    End Property

    Public Property TolDolna() As String
        Get
            Return mvarTolDolna
        End Get
        Set(ByVal vNewValue As String)
            mvarTolDolna = vNewValue
        End Set
    End Property

    Public Property TolGorna() As String
        Get
            Return mvarTolGorna
        End Get
        Set(ByVal vNewValue As String)
            mvarTolGorna = vNewValue
        End Set
    End Property

    Public Property Wydluzenie() As String
        Get
            Return mvarWydluzenie
        End Get
        Set(ByVal vNewValue As String)
            mvarWydluzenie = vNewValue
        End Set
    End Property

    Public Property WytrzymaloscMin() As String
        Get
            Return mvarWytrzymaloscMin
        End Get
        Set(ByVal vNewValue As String)
            mvarWytrzymaloscMin = vNewValue
        End Set
    End Property
    

    Public Property Ilosc() As String
        Get
            Return mvarIlosc
        End Get
        Set(ByVal vNewValue As String)
            mvarIlosc = vNewValue
        End Set
    End Property

    Public Property JednostkaMiaryId() As Integer
        Get
            Return mvarJednostkaMiaryId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarJednostkaMiaryId = vNewValue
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

    Public Property WytrzymaloscMax() As String
        Get
            Return mvarWytrzymaloscMax
        End Get
        Set(ByVal vNewValue As String)
            mvarWytrzymaloscMax = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Callers reach mvarPakowanieId through this property, whose name is PakowaniaId, and Save
    ''' sends it as p_pakowanie_id.
    ''' </summary>
    Public Property PakowaniaId() As Integer
        Get
            Return mvarPakowanieId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarPakowanieId = vNewValue
        End Set
    End Property
    Public Property PowierzonyMaterial() As Boolean

        Get
            Return mvarPowierzonyMaterial
        End Get
        Set(ByVal vNewValue As Boolean)
            mvarPowierzonyMaterial = vNewValue
        End Set
    End Property

    Public Property MagazynId() As Integer
        Get
            Return mvarMagazynId
        End Get
        Set(ByVal vNewValue As Integer)
            mvarMagazynId = vNewValue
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

    Public Property DataZmiany() As String
        Get
            Return mvarDataZmiany
        End Get
        Set(ByVal vNewValue As String)
            mvarDataZmiany = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Prepares a record for insertion: Id of -1 sends Save to the insert query, and every other
    ''' field starts at the same value the database constructor uses for DBNull, so Save writes -1,
    ''' False, empty text or NULL for anything the caller never set.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarOemId = -1
        mvarZlecenieId = -1
        mvarGatunekId = -1
        mvarWymiar = String.Empty
        mvarSwiadectwo = False
        mvarTolDolna = String.Empty
        mvarTolGorna = String.Empty
        mvarWydluzenie = String.Empty
        mvarWytrzymaloscMin = String.Empty

        mvarIlosc = String.Empty
        mvarJednostkaMiaryId = -1
        mvarUwagi = String.Empty
        mvarWytrzymaloscMax = String.Empty

        mvarPakowanieId = -1
        mvarPowierzonyMaterial = False
        mvarMagazynId = -1
        mvarStatusId = -1
        mvarDataZmiany = "null"
    End Sub

    ''' <summary>
    ''' Loads the row with id ID through query 1. If the connection is closed or no row matches,
    ''' only Id is set and the other fields keep the type defaults (0, False, Nothing) instead of
    ''' the sentinels, and a later Save would update that row with those values.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarQRunner As clsSqlRunner

        Dim lvarDataReader As Odbc.OdbcDataReader = Nothing


        mvarId = ID

        If lvarDbHolder.IsOpen Then
            lvarQRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_pozycje_zlecenia", 1, ErrorHandler)
            With lvarQRunner

                .AddParameter("p_id_pozycje_zlecenia", mvarId)
            End With
            lvarDataReader = lvarQRunner.ExecuteQuery

            If lvarDataReader.HasRows Then
                ' Every returned row is read, so with more than one the last wins; each IIf yields
                ' an Object that is converted to the field's type on assignment, so a column whose
                ' value does not convert, such as text in an id column, raises an error here.
                While lvarDataReader.Read
                    mvarOemId = IIf(IsDBNull(lvarDataReader.Item("oem_id")) = True, -1, lvarDataReader.Item("oem_id"))
                    mvarZlecenieId = IIf(IsDBNull(lvarDataReader.Item("zlecenie_id")) = True, -1, lvarDataReader.Item("zlecenie_id"))
                    mvarGatunekId = IIf(IsDBNull(lvarDataReader.Item("gatunek_id")) = True, -1, lvarDataReader.Item("gatunek_id"))
                    mvarWymiar = IIf(IsDBNull(lvarDataReader.Item("wymiar")) = True, String.Empty, lvarDataReader.Item("wymiar"))
                    ' A DBNull flag reads as False, the same as a stored false, so a loaded record
                    ' cannot tell the two apart.
                    mvarSwiadectwo = IIf(IsDBNull(lvarDataReader.Item("swiadectwo")) = True, False, lvarDataReader.Item("swiadectwo"))
                    mvarTolDolna = IIf(IsDBNull(lvarDataReader.Item("tol_dolna")) = True, String.Empty, lvarDataReader.Item("tol_dolna"))
                    mvarTolGorna = IIf(IsDBNull(lvarDataReader.Item("tol_gorna")) = True, String.Empty, lvarDataReader.Item("tol_gorna"))

                    mvarWydluzenie = IIf(IsDBNull(lvarDataReader.Item("wydluzenie")) = True, String.Empty, lvarDataReader.Item("wydluzenie"))
                    mvarWytrzymaloscMin = IIf(IsDBNull(lvarDataReader.Item("wytrzymalosc_min")) = True, String.Empty, lvarDataReader.Item("wytrzymalosc_min"))
                    mvarIlosc = IIf(IsDBNull(lvarDataReader.Item("ilosc")) = True, String.Empty, lvarDataReader.Item("ilosc"))
                    mvarJednostkaMiaryId = IIf(IsDBNull(lvarDataReader.Item("jednostka_miary_id")) = True, -1, lvarDataReader.Item("jednostka_miary_id"))
                    mvarUwagi = IIf(IsDBNull(lvarDataReader.Item("uwagi")) = True, String.Empty, lvarDataReader.Item("uwagi"))
                    mvarWytrzymaloscMax = IIf(IsDBNull(lvarDataReader.Item("wytrzymalosc_max")) = True, String.Empty, lvarDataReader.Item("wytrzymalosc_max"))


                    mvarPakowanieId = IIf(IsDBNull(lvarDataReader.Item("pakowanie_id")) = True, -1, lvarDataReader.Item("pakowanie_id"))
                    mvarPowierzonyMaterial = IIf(IsDBNull(lvarDataReader.Item("powierzony_material")) = True, False, lvarDataReader.Item("powierzony_material"))
                    mvarMagazynId = IIf(IsDBNull(lvarDataReader.Item("magazyn_id")) = True, -1, lvarDataReader.Item("magazyn_id"))
                    mvarStatusId = IIf(IsDBNull(lvarDataReader.Item("status_id")) = True, -1, lvarDataReader.Item("status_id"))
                    ' A DBNull value becomes the text "null", the sentinel Save turns into NULL.
                    mvarDataZmiany = IIf(IsDBNull(lvarDataReader.Item("data_zmiany")) = True, "null", lvarDataReader.Item("data_zmiany"))

                End While
            End If
            ' Closed only inside the IsOpen branch, where it was opened.
            lvarDataReader.Close()

        End If
    End Sub

    ''' <summary>
    ''' Chooses insert query 2 when Id is -1 and update query 3 otherwise; on a closed connection it
    ''' sends nothing and Id is left as it was.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarQRunner As clsSqlRunner


        Dim lvarDataReader As Odbc.OdbcDataReader = Nothing


        If lvarDBHolder.IsOpen Then
            If mvarId = -1 Then 'Insert
                lvarQRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_pozycje_zlecenia", 2, ErrorHandler)
                With lvarQRunner
                    'Input Parameters
                    .AddParameter("p_oem_id", mvarOemId)
                    .AddParameter("p_zlecenie_id", mvarZlecenieId)
                    .AddParameter("p_gatunek_id", mvarGatunekId)
                    .AddParameter("p_wymiar", mvarWymiar)
                    .AddParameter("p_swiadectwo", mvarSwiadectwo)
                    .AddParameter("p_tol_dolna", mvarTolDolna)
                    .AddParameter("p_tol_gorna", mvarTolGorna)
                    .AddParameter("p_wydluzenie", mvarWydluzenie)
                    .AddParameter("p_wytrzymalosc_min", mvarWytrzymaloscMin)
                    .AddParameter("p_ilosc", mvarIlosc)
                    .AddParameter("p_jednostka_miary_id", mvarJednostkaMiaryId)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_wytrzymalosc_max", mvarWytrzymaloscMax)


                    .AddParameter("p_pakowanie_id", mvarPakowanieId)

                    .AddParameter("p_powierzony_material", mvarPowierzonyMaterial)
                    .AddParameter("p_magazyn_id", mvarMagazynId)
                    .AddParameter("p_status_id", mvarStatusId)
                    ' The sentinel is sent as the bare text NULL; any other value is wrapped in
                    ' single quotes, so a stored abc is sent as 'abc'.
                    .AddParameter("p_data_zmiany", IIf(mvarDataZmiany = "null", "NULL", "'" & mvarDataZmiany.ToString & "'"))

                    'Execute the Query
                    lvarDataReader = .ExecuteQuery
                    'Update The current object with ID value
                    If lvarDataReader.HasRows Then
                        ' The insert query's id column is copied into Id so that a second Save
                        ' updates this row; if no row comes back, Id stays -1 and the next Save
                        ' inserts again.
                        While lvarDataReader.Read
                            mvarId = lvarDataReader.Item("id")
                        End While
                    End If
                End With
            Else

                ' The update sends every field keyed by the current Id, so a field left at its
                ' default overwrites the stored value with -1, False, empty text or NULL.
                lvarQRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_pozycje_zlecenia", 3, ErrorHandler)
                With lvarQRunner
                    .AddParameter("p_id_pozycje_zlecenia", mvarId)
                    .AddParameter("p_oem_id", mvarOemId)
                    .AddParameter("p_zlecenie_id", mvarZlecenieId)
                    .AddParameter("p_gatunek_id", mvarGatunekId)
                    .AddParameter("p_wymiar", mvarWymiar)
                    .AddParameter("p_swiadectwo", mvarSwiadectwo)
                    .AddParameter("p_tol_dolna", mvarTolDolna)
                    .AddParameter("p_tol_gorna", mvarTolGorna)
                    .AddParameter("p_wydluzenie", mvarWydluzenie)
                    .AddParameter("p_wytrzymalosc_min", mvarWytrzymaloscMin)
                    .AddParameter("p_ilosc", mvarIlosc)
                    .AddParameter("p_jednostka_miary_id", mvarJednostkaMiaryId)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_wytrzymalosc_max", mvarWytrzymaloscMax)
                    
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_id_pozycje_zlecenia", mvarId)
                    .AddParameter("p_powierzony_material", mvarPowierzonyMaterial)
                    .AddParameter("p_magazyn_id", mvarMagazynId)
                    .AddParameter("p_status_id", mvarStatusId)
                    ' Same conversion as the insert path, so both paths send DataZmiany in one
                    ' form.
                    .AddParameter("p_data_zmiany", IIf(mvarDataZmiany = "null", "NULL", "'" & mvarDataZmiany.ToString & "'"))
                    lvarDataReader = .ExecuteQuery
                End With
            End If
            ' A single Close covers both branches, since each assigns the reader from
            ' ExecuteQuery.
            lvarDataReader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Deletes by the current Id through query 4 and leaves every field, Id included, as it was, so
    ''' a later Save on this object runs the update query rather than an insert.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarQRunner As clsSqlRunner

        Dim lvarDataReader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            lvarQRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_pozycje_zlecenia", 4, ErrorHandler)
            With lvarQRunner

                .AddParameter("p_id_pozycje_zlecenia", mvarId)
            End With
            lvarDataReader = lvarQRunner.ExecuteQuery
            lvarDataReader.Close()
        End If

    End Sub

End Class
