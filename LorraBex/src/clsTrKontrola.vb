' Keeps one record's values in fields and exchanges them with the database through clsSqlRunner,
' using query indices 1 to 4 of the queries_tracking / cls_kontrola pair. The loading constructor
' fills the fields for a given id. Save chooses between index 2 and index 3 by whether Id is still
' -1 and stores the id returned by index 2, while Delete sends only the id. Each database method
' acts only when the clsDataBase holder reports IsOpen, and each closes the reader it receives.
' Most measurement and reference values are held as Strings, so whatever text a caller sets is
' passed to the queries unchanged.
Option Explicit On

Imports BasicClasses
Imports System.Data.Odbc

Public Class clsTrKontrola
    ''' <summary>
    ''' Save checks for exactly -1 to choose query index 2 over index 3. The loading constructor
    ''' replaces it with the requested id.
    ''' </summary>
    Private mvarId As Integer = -1 'local copy 
    ''' <summary>
    ''' DrutId, PracownikId and OpcjaId are Integers that start at -1, and a database null in their
    ''' columns also loads as -1.
    ''' </summary>
    Private mvarDrutId As Integer = -1 'local copy 
    ''' <summary>
    ''' The String fields other than Uwagi start as the literal four-letter text "null", not an
    ''' empty string. That text is what Save passes for any of them the caller never sets.
    ''' </summary>
    Private mvarWymiarMin As String = "null" 'local copy 
    Private mvarWymiarMax As String = "null" 'local copy 
    Private mvarIlosc As String = "null" 'local copy 
    Private mvarPracownikId As Integer = -1 'local copy 
    ''' <summary>
    ''' Held as a String. A fresh object has "null" here, while loading a null pakowanie_id gives
    ''' String.Empty.
    ''' </summary>
    Private mvarPakowanieId As String = "null" 'local copy 
    Private mvarOpcjaId As Integer = -1 'local copy 
    ''' <summary>
    ''' Left unset, this is the default Date value, the same value a null data_utworzenia loads as.
    ''' </summary>
    Private mvarDataUtworzenia As Date 'local copy 
    ''' <summary>
    ''' Unlike the other Strings, Uwagi starts empty, and a null uwagi also loads as String.Empty.
    ''' </summary>
    Private mvarUwagi As String = String.Empty 'local copy 
    Private mvarZwickUstawienieId As String = "null" 'local copy 
    Private mvarZwickPomiar As String = "null" 'local copy 
    Private mvarZwickSila As String = "null" 'local copy 
    Private mvarZwickProcentWydluzenia As String = "null" 'local copy 
    Private mvarZwickWytrzymalosc As String = "null" 'local copy 
    ''' <summary>
    ''' Held as a String like the Zwick fields. It starts as "null" and loads as String.Empty when
    ''' the column is null.
    ''' </summary>
    Private mvarKtoZatwierdzilPracownikId As String = "null" 'local copy

    ''' <summary>
    ''' Plain accessors with no checks. Setting Id to anything but -1 makes Save send it as
    ''' p_id_kontrola to query index 3.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property

    Public Property DrutId() As Integer
        Get
            DrutId = mvarDrutId
        End Get
        Set(ByVal value As Integer)
            mvarDrutId = value
        End Set
    End Property

    ''' <summary>
    ''' WymiarMin, WymiarMax and Ilosc accept any text. Nothing in this class checks that the text
    ''' is numeric before Save passes it on.
    ''' </summary>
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

    Public Property Ilosc() As String
        Get
            Ilosc = mvarIlosc
        End Get
        Set(ByVal value As String)
            mvarIlosc = value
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

    Public Property PakowanieId() As String
        Get
            PakowanieId = mvarPakowanieId
        End Get
        Set(ByVal value As String)
            mvarPakowanieId = value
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

    Public Property OpcjaId() As Integer
        Get
            OpcjaId = mvarOpcjaId
        End Get
        Set(ByVal value As Integer)
            mvarOpcjaId = value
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

    Public Property ZwickUstawienieId() As String
        Get
            ZwickUstawienieId = mvarZwickUstawienieId
        End Get
        Set(ByVal value As String)
            mvarZwickUstawienieId = value
        End Set
    End Property

    Public Property ZwickPomiar() As String
        Get
            ZwickPomiar = mvarZwickPomiar
        End Get
        Set(ByVal value As String)
            mvarZwickPomiar = value
        End Set
    End Property

    Public Property ZwickSila() As String
        Get
            ZwickSila = mvarZwickSila
        End Get
        Set(ByVal value As String)
            mvarZwickSila = value
        End Set
    End Property

    Public Property ZwickProcentWydluzenia() As String
        Get
            ZwickProcentWydluzenia = mvarZwickProcentWydluzenia
        End Get
        Set(ByVal value As String)
            mvarZwickProcentWydluzenia = value
        End Set
    End Property

    Public Property ZwickWytrzymalosc() As String
        Get
            ZwickWytrzymalosc = mvarZwickWytrzymalosc
        End Get
        Set(ByVal value As String)
            mvarZwickWytrzymalosc = value
        End Set
    End Property

    Public Property KtoZatwierdzilPracownikId() As String
        Get
            KtoZatwierdzilPracownikId = mvarKtoZatwierdzilPracownikId
        End Get
        Set(ByVal value As String)
            mvarKtoZatwierdzilPracownikId = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its initial value, so the first Save on such an object uses query
    ''' index 2.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The id is stored before the open check, so with a closed connection the object keeps this Id
    ''' while every other field keeps its initial value.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim MyReader As OdbcDataReader = Nothing

        mvarId = ID

        If lvarDbHolder.IsOpen Then
            ' Query index 1 receives the id as p_id_kontrola. The returned reader is consumed
            ' below and closed after the loop.
            With New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_kontrola", 1, ErrorHandler)
                .AddParameter("p_id_kontrola", mvarId)
                MyReader = .ExecuteQuery()
            End With

            If MyReader.HasRows Then
                ' Each row read overwrites every field, so with several rows the last one wins.
                ' With no rows, the initial values, including the "null" texts, remain.
                While MyReader.Read
                    mvarDrutId = IIf(IsDBNull(MyReader.Item("drut_id")), -1, MyReader.Item("drut_id"))
                    ' A null here is replaced by the Integer -1, which the String field stores as
                    ' the text "-1". A non-null value is converted to its text form. The same
                    ' holds for wymiar_max and ilosc.
                    mvarWymiarMin = IIf(IsDBNull(MyReader.Item("wymiar_min")), -1, MyReader.Item("wymiar_min"))
                    mvarWymiarMax = IIf(IsDBNull(MyReader.Item("wymiar_max")), -1, MyReader.Item("wymiar_max"))
                    mvarIlosc = IIf(IsDBNull(MyReader.Item("ilosc")), -1, MyReader.Item("ilosc"))
                    mvarPracownikId = IIf(IsDBNull(MyReader.Item("pracownik_id")), -1, MyReader.Item("pracownik_id"))
                    ' For the String columns handled from here on, a null loads as String.Empty.
                    ' As a result, a loaded object and a fresh one can hold different text for a
                    ' missing value.
                    mvarPakowanieId = IIf(IsDBNull(MyReader.Item("pakowanie_id")), String.Empty, MyReader.Item("pakowanie_id"))
                    mvarOpcjaId = IIf(IsDBNull(MyReader.Item("opcja_id")), -1, MyReader.Item("opcja_id"))
                    ' IIf returns Object. Nothing converts to the default Date value when assigned
                    ' to this field.
                    mvarDataUtworzenia = IIf(IsDBNull(MyReader.Item("data_utworzenia")), Nothing, MyReader.Item("data_utworzenia"))
                    mvarUwagi = IIf(IsDBNull(MyReader.Item("uwagi")), String.Empty, MyReader.Item("uwagi"))
                    mvarZwickUstawienieId = IIf(IsDBNull(MyReader.Item("zwick_ustawienie_id")), String.Empty, MyReader.Item("zwick_ustawienie_id"))
                    mvarZwickPomiar = IIf(IsDBNull(MyReader.Item("zwick_pomiar")), String.Empty, MyReader.Item("zwick_pomiar"))
                    mvarZwickSila = IIf(IsDBNull(MyReader.Item("zwick_sila")), String.Empty, MyReader.Item("zwick_sila"))
                    mvarZwickProcentWydluzenia = IIf(IsDBNull(MyReader.Item("zwick_procent_wydluzenia")), String.Empty, MyReader.Item("zwick_procent_wydluzenia"))
                    mvarZwickWytrzymalosc = IIf(IsDBNull(MyReader.Item("zwick_wytrzymalosc")), String.Empty, MyReader.Item("zwick_wytrzymalosc"))
                    mvarKtoZatwierdzilPracownikId = IIf(IsDBNull(MyReader.Item("kto_zatwierdzil_pracownik_id")), String.Empty, MyReader.Item("kto_zatwierdzil_pracownik_id"))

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
            ' While Id is -1, query index 2 receives the fifteen data fields without an id.
            ' Otherwise query index 3 receives p_id_kontrola plus the same fifteen fields.
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_kontrola", 2, ErrorHandler)
                    .AddParameter("p_drut_id", mvarDrutId)
                    .AddParameter("p_wymiar_min", mvarWymiarMin)
                    .AddParameter("p_wymiar_max", mvarWymiarMax)
                    .AddParameter("p_ilosc", mvarIlosc)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_opcja_id", mvarOpcjaId)
                    .AddParameter("p_data_utworzenia", mvarDataUtworzenia)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_zwick_ustawienie_id", mvarZwickUstawienieId)
                    .AddParameter("p_zwick_pomiar", mvarZwickPomiar)
                    .AddParameter("p_zwick_sila", mvarZwickSila)
                    .AddParameter("p_zwick_procent_wydluzenia", mvarZwickProcentWydluzenia)
                    .AddParameter("p_zwick_wytrzymalosc", mvarZwickWytrzymalosc)
                    .AddParameter("p_kto_zatwierdzil_pracownik_id", mvarKtoZatwierdzilPracownikId)
                    MyReader = .ExecuteQuery()
                End With

                ' The last id column read becomes mvarId. If no rows come back, mvarId stays -1
                ' and the next Save runs query index 2 again.
                If MyReader.HasRows Then
                    While MyReader.Read()
                        mvarId = MyReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_kontrola", 3, ErrorHandler)
                    .AddParameter("p_id_kontrola", mvarId)
                    .AddParameter("p_drut_id", mvarDrutId)
                    .AddParameter("p_wymiar_min", mvarWymiarMin)
                    .AddParameter("p_wymiar_max", mvarWymiarMax)
                    .AddParameter("p_ilosc", mvarIlosc)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_pakowanie_id", mvarPakowanieId)
                    .AddParameter("p_opcja_id", mvarOpcjaId)
                    .AddParameter("p_data_utworzenia", mvarDataUtworzenia)
                    .AddParameter("p_uwagi", mvarUwagi)
                    .AddParameter("p_zwick_ustawienie_id", mvarZwickUstawienieId)
                    .AddParameter("p_zwick_pomiar", mvarZwickPomiar)
                    .AddParameter("p_zwick_sila", mvarZwickSila)
                    .AddParameter("p_zwick_procent_wydluzenia", mvarZwickProcentWydluzenia)
                    .AddParameter("p_zwick_wytrzymalosc", mvarZwickWytrzymalosc)
                    .AddParameter("p_kto_zatwierdzil_pracownik_id", mvarKtoZatwierdzilPracownikId)
                    MyReader = .ExecuteQuery()
                End With
            End If
            ' Both branches assign MyReader, so one Close here serves either path.
            MyReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only the current Id is passed, to query index 4. mvarId keeps its value afterwards, so a
    ''' later Save on this object would take the index 3 path with that id.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_kontrola", 4, ErrorHandler)
                .AddParameter("p_id_kontrola", mvarId)
                MyReader = .ExecuteQuery
            End With
            MyReader.Close()
        End If

    End Sub

    Public Overrides Function ToString() As String
        ' The Integer id is converted implicitly to its decimal text. For example, 7 becomes "7",
        ' and an object without a stored id shows "-1".
        Return mvarId

    End Function
End Class
