Imports System.Data.Odbc
Imports BasicClasses

''' <summary>
''' Keeps one order line in memory and moves it to and from the database through numbered stored
''' queries in the queries_oem set under cls_pozycje_zlecenia: query 1 loads a line by id, 2
''' inserts, 3 updates, 4 deletes and 5 lists the lines of an order as a DataTable. The
''' parameterless constructor starts with -1 ids, empty strings and False, and the loading
''' constructor fills the fields from the reader row. Save picks insert or update by whether Id is
''' -1, and after an insert it takes the id the query returns, so a second Save updates the same
''' row. Every database method does nothing unless the passed clsDataBase reports IsOpen.
''' </summary>
Public Class clsPozycjeZlecenia

#Region "Constructors"
    ''' <summary>
    ''' Save reads Id -1 as not yet stored, so a line built here is inserted on its first Save; the
    ''' other ids use the same -1 placeholder that the loading constructor gives null id columns.
    ''' </summary>
    Public Sub New()

        mvarId = -1
        mvarZlecenieId = -1
        mvarNumerPozycji = String.Empty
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
        mvarStanZlecenia = String.Empty
        mvarCena = String.Empty
        mvarWytrzymaloscMax = String.Empty
        mvarPakowanieId = -1
        mvarCenaOpakowania = False
        mvarWalutaId = -1
        mvarPowierzonyMaterial = False
        mvarMagazynId = -1
        
    End Sub

    ''' <summary>
    ''' Loads a stored line by id with query 1, and the runner gets ErrorHandler for its failures.
    ''' The id is set before the connection check, so with a closed connection only Id is filled and
    ''' every other field keeps its type default (0, Nothing, False), not the -1 and empty values of
    ''' the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        mvarId = ID
        Dim ldbreader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim runner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pozycje_zlecenia", 1, ErrorHandler)

            With runner
                .AddParameter("p_id_pozycje_zlecenia", mvarId)

                ldbreader = .ExecuteQuery()
            End With

            ' With no matching row nothing is assigned and the type defaults above remain; if
            ' several rows came back, each pass overwrites the fields and the last row wins.
            If ldbreader.HasRows Then

                Do While ldbreader.Read()
                    ' IIf evaluates both branches, so the column is read even when it is DBNull.
                    ' The Object result is converted to the field's type on assignment: null ids
                    ' become -1, null text becomes an empty string and null flags become False.
                    mvarZlecenieId = IIf(IsDBNull(ldbreader("zlecenie_id")), -1, ldbreader("zlecenie_id"))
                    mvarNumerPozycji = IIf(IsDBNull(ldbreader("numer_pozycji")), String.Empty, ldbreader("numer_pozycji"))
                    mvarGatunekId = IIf(IsDBNull(ldbreader("gatunek_id")), -1, ldbreader("gatunek_id"))
                    mvarWymiar = IIf(IsDBNull(ldbreader("wymiar")), String.Empty, ldbreader("wymiar"))
                    mvarSwiadectwo = IIf(IsDBNull(ldbreader("swiadectwo")), False, ldbreader("swiadectwo"))
                    mvarTolDolna = IIf(IsDBNull(ldbreader("tol_dolna")), String.Empty, ldbreader("tol_dolna"))
                    mvarTolGorna = IIf(IsDBNull(ldbreader("tol_gorna")), String.Empty, ldbreader("tol_gorna"))
                    mvarWydluzenie = IIf(IsDBNull(ldbreader("wydluzenie")), String.Empty, ldbreader("wydluzenie"))
                    mvarWytrzymaloscMin = IIf(IsDBNull(ldbreader("wytrzymalosc_min")), String.Empty, ldbreader("wytrzymalosc_min"))
                    mvarIlosc = IIf(IsDBNull(ldbreader("ilosc")), String.Empty, ldbreader("ilosc"))
                    mvarJednostkaMiaryId = IIf(IsDBNull(ldbreader("jednostka_miary_id")), -1, ldbreader("jednostka_miary_id"))
                    mvarUwagi = IIf(IsDBNull(ldbreader("uwagi")), String.Empty, ldbreader("uwagi"))
                    mvarStanZlecenia = IIf(IsDBNull(ldbreader("stan_zlecenia")), String.Empty, ldbreader("stan_zlecenia"))
                    ' Cena is a String field, so a null price is stored as the text "-1" rather
                    ' than an empty string, and code reading Cena sees "-1" for a missing price.
                    mvarCena = IIf(IsDBNull(ldbreader("cena")), -1, ldbreader("cena"))
                    mvarWytrzymaloscMax = IIf(IsDBNull(ldbreader("wytrzymalosc_max")), String.Empty, ldbreader("wytrzymalosc_max"))
                    mvarPakowanieId = IIf(IsDBNull(ldbreader("pakowanie_id")), -1, ldbreader("pakowanie_id"))
                    mvarCenaOpakowania = IIf(IsDBNull(ldbreader("cena_opakowania")), False, ldbreader("cena_opakowania"))
                    mvarWalutaId = IIf(IsDBNull(ldbreader("waluta_id")), -1, ldbreader("waluta_id"))
                    mvarPowierzonyMaterial = IIf(IsDBNull(ldbreader("powierzony_material")), False, ldbreader("powierzony_material"))
                    mvarMagazynId = IIf(IsDBNull(ldbreader("magazyn_id")), -1, ldbreader("magazyn_id"))
                Loop

            End If
            ' Close is reached only when the connection was open, because ldbreader stays Nothing
            ' otherwise.
            ldbreader.Close()

        End If
    End Sub

#End Region

#Region "Fields"

    ''' <summary>
    ''' Database key of the line, and -1 until an insert has returned one.
    ''' </summary>
    Private mvarId As Integer
    Private mvarZlecenieId As Integer
    Private mvarNumerPozycji As String
    Private mvarGatunekId As Integer
    Private mvarWymiar As String
    Private mvarSwiadectwo As Boolean
    Private mvarTolDolna As String
    Private mvarTolGorna As String
    Private mvarWydluzenie As String
    Private mvarWytrzymaloscMin As String
    Private mvarIlosc As String
    Private mvarJednostkaMiaryId As Integer
    Private mvarUwagi As String
    Private mvarStanZlecenia As String
    ''' <summary>
    ''' Price is kept as text, like the quantity and tolerance fields, and is passed to the queries
    ''' as text.
    ''' </summary>
    Private mvarCena As String
    Private mvarWytrzymaloscMax As String
    Private mvarPakowanieId As Integer
    Private mvarCenaOpakowania As Boolean
    Private mvarWalutaId As Integer
    Private mvarPowierzonyMaterial As Boolean
    Private mvarMagazynId As Integer

#End Region
    
#Region "Properties"

    Public Property Id() As Integer
        Get
            Return mvarId
        End Get
        Set(ByVal Value As Integer)
            mvarId = Value
        End Set
    End Property
    Public Property ZlecenieId() As Integer
        Get
            Return mvarZlecenieId
        End Get
        Set(ByVal Value As Integer)
            mvarZlecenieId = Value
        End Set
    End Property

    Public Property NumerPozycji() As String
        Get
            Return mvarNumerPozycji
        End Get
        Set(ByVal Value As String)
            mvarNumerPozycji = Value
        End Set
    End Property

    Public Property GatunekId() As Integer
        Get
            Return mvarGatunekId
        End Get
        Set(ByVal Value As Integer)
            mvarGatunekId = Value
        End Set
    End Property
    Public Property Wymiar() As String
        Get
            Return mvarWymiar
        End Get
        Set(ByVal Value As String)
            mvarWymiar = Value
        End Set
    End Property

    Public Property Swiadectwo() As Boolean
        Get
            Return mvarSwiadectwo
        End Get
        Set(ByVal Value As Boolean)
            mvarSwiadectwo = Value
        End Set
    End Property

    Public Property TolDolna() As String
        Get
            Return mvarTolDolna
        End Get
        Set(ByVal Value As String)
            mvarTolDolna = Value
        End Set
    End Property

    Public Property TolGorna() As String
        Get
            Return mvarTolGorna
        End Get
        Set(ByVal Value As String)
            mvarTolGorna = Value
        End Set
    End Property

    Public Property Wydluzenie() As String
        Get
            Return mvarWydluzenie
        End Get
        Set(ByVal Value As String)
            mvarWydluzenie = Value
        End Set
    End Property

    Public Property WytrzymaloscMin() As String
        Get
            Return mvarWytrzymaloscMin
        End Get
        Set(ByVal Value As String)
            mvarWytrzymaloscMin = Value
        End Set
    End Property

    Public Property Ilosc() As String
        Get
            Return mvarIlosc
        End Get
        Set(ByVal Value As String)
            mvarIlosc = Value
        End Set
    End Property

    Public Property JednostkaMiaryId() As Integer
        Get
            Return mvarJednostkaMiaryId
        End Get
        Set(ByVal Value As Integer)
            mvarJednostkaMiaryId = Value
        End Set
    End Property

    Public Property Uwagi() As String
        Get
            Return mvarUwagi
        End Get
        Set(ByVal Value As String)
            mvarUwagi = Value
        End Set
    End Property

    Public Property StanZlecenia() As String
        Get
            Return mvarStanZlecenia
        End Get
        Set(ByVal Value As String)
            mvarStanZlecenia = Value
        End Set
    End Property

    Public Property Cena() As String
        Get
            Return mvarCena
        End Get
        Set(ByVal Value As String)
            mvarCena = Value
        End Set
    End Property

    Public Property WytrzymaloscMax() As String
        Get
            Return mvarWytrzymaloscMax
        End Get
        Set(ByVal Value As String)
            mvarWytrzymaloscMax = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes mvarPakowanieId (column pakowanie_id) under the name PakowaniaId, so callers must
    ''' use this spelling.
    ''' </summary>
    Public Property PakowaniaId() As Integer
        Get
            Return mvarPakowanieId
        End Get
        Set(ByVal Value As Integer)
            mvarPakowanieId = Value
        End Set
    End Property

    Public Property CenaOpakowania() As Boolean
        Get
            Return mvarCenaOpakowania
        End Get
        Set(ByVal Value As Boolean)
            mvarCenaOpakowania = Value
        End Set
    End Property
    Public Property WalutaId() As Integer
        Get
            Return mvarWalutaId
        End Get
        Set(ByVal Value As Integer)
            mvarWalutaId = Value
        End Set
    End Property
    Public Property PowierzonyMaterial() As Boolean
        Get
            Return mvarPowierzonyMaterial
        End Get
        Set(ByVal Value As Boolean)
            mvarPowierzonyMaterial = Value
        End Set
    End Property

    Public Property MagazynId() As Integer
        Get
            Return mvarMagazynId
        End Get
        Set(ByVal Value As Integer)
            mvarMagazynId = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Writes the line back. With Id -1, query 2 inserts every field; otherwise query 3 updates the
    ''' row with that id. Nothing happens when the connection is closed.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldbreader As Odbc.OdbcDataReader = Nothing
        If lvarDBHolder.IsOpen Then

            ' Only -1 triggers an insert. Any other Id takes the update path, so a line loaded by
            ' a real id is updated even when the load found no row.
            If mvarId = -1 Then

                Dim runner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_zlecenia", 2, ErrorHandler)

                With runner
                    .AddParameter("p_zlecenie_id", mvarZlecenieId)
                    .AddParameter("p_numer_pozycji", mvarNumerPozycji)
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
                    .AddParameter("p_stan_zlecenia", mvarStanZlecenia)
                    .AddParameter("p_cena", mvarCena)
                    .AddParameter("p_wytrzymalosc_max", mvarWytrzymaloscMax)
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_cena_opakowania", mvarCenaOpakowania)
                    .AddParameter("p_waluta_id", mvarWalutaId)
                    .AddParameter("p_powierzony_material", mvarPowierzonyMaterial)
                    .AddParameter("p_magazyn_id", mvarMagazynId)
                    ldbreader = .ExecuteQuery()
                End With


                ' The insert query returns the new key in a column named id. Storing it here makes
                ' the next Save take the update branch; if no row comes back, Id stays -1 and a
                ' repeated Save inserts again.
                If ldbreader.HasRows Then
                    Do While ldbreader.Read

                        mvarId = ldbreader("id")
                    Loop
                End If

            Else

                Dim runner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_zlecenia", 3, ErrorHandler)


                With runner
                    .AddParameter("p_zlecenie_id", mvarZlecenieId)
                    .AddParameter("p_numer_pozycji", mvarNumerPozycji)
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
                    .AddParameter("p_stan_zlecenia", mvarStanZlecenia)
                    .AddParameter("p_cena", mvarCena)
                    .AddParameter("p_wytrzymalosc_max", mvarWytrzymaloscMax)
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_cena_opakowania", mvarCenaOpakowania)
                    ' In this list the id parameter sits between p_cena_opakowania and
                    ' p_waluta_id, while the insert list has no id; match any reordering to the
                    ' stored query it feeds.
                    .AddParameter("p_id_pozycje_zlecenia", mvarId)
                    .AddParameter("p_waluta_id", mvarWalutaId)
                    .AddParameter("p_powierzony_material", mvarPowierzonyMaterial)
                    .AddParameter("p_magazyn_id", mvarMagazynId)
                    ldbreader = .ExecuteQuery()
                End With

            End If
            ' Closes the reader from whichever branch ran; the update path never reads it.
            ldbreader.Close()

        End If
    End Sub

    ''' <summary>
    ''' Removes the row with this Id through query 4. Id is left unchanged afterwards, so the object
    ''' still holds the deleted key and a later Save would take the update branch.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldbreader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim runner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pozycje_zlecenia", 4, ErrorHandler)

            With runner
                .AddParameter("p_id_pozycje_zlecenia", mvarId)

                ldbreader = .ExecuteQuery()
            End With
            ldbreader.Close()


        End If

    End Sub

    ''' <summary>
    ''' Returns all lines of one order as a DataTable through query 5. The order id is passed under
    ''' the parameter name p_id_pozycje_zlecenia, the same name query 1 uses for a line id. The
    ''' result is Nothing when the connection is closed or no rows match, so callers must test for
    ''' Nothing rather than for an empty table.
    ''' </summary>
    Public Shared Function PobierzWszystkieSchematy(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler, ByVal IdZlecenia As Integer) As DataTable
        Dim ldbreader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim runner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pozycje_zlecenia", 5, ErrorHandler)

            With runner
                .AddParameter("p_id_pozycje_zlecenia", IdZlecenia)

                ldbreader = .ExecuteQuery()
            End With

            If ldbreader.HasRows Then
                Dim dt As New DataTable

                ' DataTable.Load reads the reader to its end and builds the columns from the
                ' reader's schema; the Close below then only releases it.
                dt.Load(ldbreader)

                PobierzWszystkieSchematy = dt

            End If
            ldbreader.Close()

        End If
    End Function

End Class
