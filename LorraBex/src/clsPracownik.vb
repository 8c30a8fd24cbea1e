Imports System.Data.Odbc
Imports BasicClasses

''' <summary>
''' Keeps one record with numer, imie, nazwisko, login, haslo and aktywny values and reads or writes
''' it through the queries_oem set under cls_pracownik: query 1 loads by id, 2 inserts, 3 updates, 4
''' deletes and 5 lists all rows. Id is held as a String, yet Save compares it with the number -1,
''' which Visual Basic's implicit conversion allows for text such as "-1". ToString returns only the
''' surname field, so anything that converts these objects to text shows that value.
''' </summary>
Public Class clsPracownik

#Region "Constructors"
    ''' <summary>
    ''' Id becomes the text "-1" through implicit conversion, which Save treats as not yet stored.
    ''' </summary>
    Public Sub New()

        mvarId = -1
        mvarNumer = String.Empty
        mvarImie = String.Empty
        mvarNazwisko = String.Empty
        mvarLogin = String.Empty
        mvarHaslo = String.Empty
        mvarAktywny = False
    End Sub

    ''' <summary>
    ''' Builds an object from values already at hand without touching the database. Id is taken as
    ''' given, so passing "-1" makes the first Save insert.
    ''' </summary>
    Public Sub New(ByVal Id As String, ByVal Numer As String, ByVal Imie As String, ByVal Nazwisko As String, _
                   ByVal Login As String, ByVal Haslo As String, ByVal Aktywny As Boolean)
        mvarId = Id
        mvarNumer = Numer
        mvarImie = Imie
        mvarNazwisko = Nazwisko
        mvarLogin = Login
        mvarHaslo = Haslo
        mvarAktywny = Aktywny
    End Sub

    ''' <summary>
    ''' Loads by id with query 1. When the connection is closed or no row matches, only Id is set
    ''' and the text fields stay Nothing rather than empty strings.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        mvarId = ID
        Dim ldbreader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim runner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pracownik", 1, ErrorHandler)

            With runner
                .AddParameter("p_id_pracownik", mvarId)

                ldbreader = .ExecuteQuery()
            End With

            If ldbreader.HasRows Then

                Do While ldbreader.Read()
                    ' Null text columns become "" and a null aktywny becomes False; with several
                    ' rows the last one read wins.
                    mvarNumer = IIf(IsDBNull(ldbreader("numer")), "", ldbreader("numer"))
                    mvarImie = IIf(IsDBNull(ldbreader("imie")), "", ldbreader("imie"))
                    mvarNazwisko = IIf(IsDBNull(ldbreader("nazwisko")), "", ldbreader("nazwisko"))
                    mvarLogin = IIf(IsDBNull(ldbreader("login")), "", ldbreader("login"))
                    mvarHaslo = IIf(IsDBNull(ldbreader("haslo")), "", ldbreader("haslo"))
                    mvarAktywny = IIf(IsDBNull(ldbreader("aktywny")), False, ldbreader("aktywny"))
                Loop
            End If
            ldbreader.Close()
        End If

    End Sub

#End Region

#Region "Fields"

    ''' <summary>
    ''' The key is stored as a String although the insert result and the -1 marker are numbers, so
    ''' conversions happen implicitly on assignment and comparison.
    ''' </summary>
    Private mvarId As String
    Private mvarNumer As String
    Private mvarImie As String
    Private mvarNazwisko As String
    Private mvarLogin As String
    Private mvarHaslo As String
    Private mvarAktywny As Boolean
#End Region

#Region "Properties"

    Public Property Id() As String
        Get
            Return mvarId
        End Get
        Set(ByVal Value As String)
            mvarId = Value
        End Set
    End Property

    Public Property Numer() As String
        Get
            Return mvarNumer
        End Get
        Set(ByVal Value As String)
            mvarNumer = Value
        End Set
    End Property

    Public Property Imie() As String
        Get
            Return mvarImie
        End Get
        Set(ByVal Value As String)
            mvarImie = Value
        End Set
    End Property

    Public Property Nazwisko() As String
        Get
            Return mvarNazwisko
        End Get
        Set(ByVal Value As String)
            mvarNazwisko = Value
        End Set
    End Property

    Public Property Login() As String
        Get
            Return mvarLogin
        End Get
        Set(ByVal Value As String)
            mvarLogin = Value
        End Set
    End Property

    Public Property Haslo() As String
        Get
            Return mvarHaslo
        End Get
        Set(ByVal Value As String)
            mvarHaslo = Value
        End Set
    End Property

    Public Property Aktywny() As Boolean
        Get
            Return mvarAktywny
        End Get
        Set(ByVal Value As Boolean)
            mvarAktywny = Value
        End Set
    End Property
#End Region
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldbreader As Odbc.OdbcDataReader = Nothing
        If lvarDBHolder.IsOpen Then

            ' The String Id is converted to a number for this comparison, so "-1" takes the insert
            ' path and any other numeric text takes the update path.
            If mvarId = -1 Then

                Dim runner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pracownik", 2, ErrorHandler)


                With runner
                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_imie", mvarImie)
                    .AddParameter("p_nazwisko", mvarNazwisko)
                    .AddParameter("p_login", mvarLogin)
                    .AddParameter("p_haslo", mvarHaslo)
                    .AddParameter("p_aktywny", mvarAktywny)
                    ldbreader = .ExecuteQuery()
                End With


                If ldbreader.HasRows Then
                    Do While ldbreader.Read

                        ' The returned id column is converted to text and stored, so the next Save
                        ' updates this row.
                        mvarId = ldbreader("id")
                    Loop
                End If

            Else

                Dim runner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pracownik", 3, ErrorHandler)

                With runner
                    .AddParameter("p_id_pracownik", mvarId)
                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_imie", mvarImie)
                    .AddParameter("p_nazwisko", mvarNazwisko)
                    .AddParameter("p_login", mvarLogin)
                    .AddParameter("p_haslo", mvarHaslo)
                    .AddParameter("p_aktywny", mvarAktywny)
                    ldbreader = .ExecuteQuery()
                End With

            End If
            ldbreader.Close()

        End If
    End Sub

    ''' <summary>
    ''' Deletes the row with this Id through query 4, and Id is kept afterwards.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim ldbreader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim runner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pracownik", 4, ErrorHandler)

            With runner
                .AddParameter("p_id_pracownik", mvarId)

                ldbreader = .ExecuteQuery()
            End With
            ldbreader.Close()


        End If

    End Sub

    ''' <summary>
    ''' Query 5 takes no parameters and returns every row as a DataTable. The result is Nothing when
    ''' the connection is closed or the query returns no rows.
    ''' </summary>
    Public Shared Function PobierzWszystkichPracownikow(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim ldbreader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim runner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pracownik", 5, ErrorHandler)

            With runner

                ldbreader = .ExecuteQuery()
            End With

            If ldbreader.HasRows Then
                Dim dt As New DataTable

                dt.Load(ldbreader)

                PobierzWszystkichPracownikow = dt

            End If
            ldbreader.Close()

        End If
    End Function

    ''' <summary>
    ''' Builds the statement text directly by appending the integer IdPracownika, with no numbered
    ''' query or parameters, and returns the id column of matching uprawnienia rows. The result is
    ''' Nothing when the connection is closed or nothing matches.
    ''' </summary>
    Public Shared Function PobierzWszystkieUpawnienia(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler, ByVal IdPracownika As Integer) As DataTable
        Dim ldbreader As Odbc.OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then

            Dim runner As New BasicClasses.clsSqlRunner(lvarDbHolder, "SELECT id FROM oem.uprawnienia WHERE pracownik_id=" & IdPracownika & ";", ErrorHandler)

            With runner

                ldbreader = .ExecuteQuery()
            End With

            If ldbreader.HasRows Then
                Dim dt As New DataTable

                dt.Load(ldbreader)

                PobierzWszystkieUpawnienia = dt

            End If
            ldbreader.Close()

        End If
    End Function


    ''' <summary>
    ''' Returns only Nazwisko, which is Nothing for an object whose load found no row.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Nazwisko

    End Function


End Class
