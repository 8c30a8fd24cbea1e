' Represents one row of the "cls_wysylka" queries in memory and moves it to and from the database.
' The ID constructor loads the fields with query 1. Save inserts with query 2 while ID is -1 and
' stores the returned id, and it updates with query 3 after that. Delete runs query 4 for the
' current ID. Two shared functions return the id lists of the rows in oem.pozycje_wysylki and
' oem.paczki_wysylki that point to a given shipment id.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsWysylka
    Private mvarID As Integer
    Private mvarZlecenieId As Integer
    Private mvarNumer As String
    Private mvarDataWysylki As Date
    Private mvarPracownikId As Integer

    Public Property ID As Integer
        Get
            Return mvarID
        End Get
        Set(ByVal value As Integer)
            mvarID = value
        End Set
    End Property

    Public Property ZlecenieID As Integer
        Get
            Return mvarZlecenieId
        End Get
        Set(ByVal value As Integer)
            mvarZlecenieId = value
        End Set
    End Property

    Public Property Numer As String
        Get
            Return mvarNumer
        End Get
        Set(ByVal value As String)
            mvarNumer = value
        End Set
    End Property

    Public Property DataWysylki As Date
        Get
            Return mvarDataWysylki
        End Get
        Set(ByVal value As Date)
            mvarDataWysylki = value
        End Set
    End Property

    Public Property PracownikID As Integer
        Get
            Return mvarPracownikId
        End Get
        Set(ByVal value As Integer)
            mvarPracownikId = value
        End Set
    End Property

    ''' <summary>
    ''' -1 marks an object that has no database row yet; Save relies on it to choose insert over
    ''' update.
    ''' </summary>
    Public Sub New()
        mvarID = -1
        mvarZlecenieId = -1
        mvarNumer = String.Empty
        mvarDataWysylki = Date.Today
        mvarPracownikId = -1

    End Sub

    ''' <summary>
    ''' This constructor does not call New(). If no row matches, the other fields keep their type
    ''' defaults (0, Nothing, Date.MinValue) instead of -1, "" and today.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        mvarID = ID
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_wysylka", 1, ErrorHandler)
                .AddParameter("p_id_wysylka", mvarID)
                lvarDataReader = .ExecuteQuery
            End With

            If lvarDataReader.HasRows Then
                ' If the query returned several rows, the values from the last row read are kept.
                While lvarDataReader.Read

                    ' IIf evaluates both branches before choosing. A NULL column maps to -1 or "",
                    ' and a NULL data_wysylki maps to Nothing, which becomes Date.MinValue in a
                    ' Date field.
                    mvarZlecenieId = IIf(IsDBNull(lvarDataReader("zlecenie_id")), -1, lvarDataReader("zlecenie_id"))
                    mvarNumer = IIf(IsDBNull(lvarDataReader("numer")), String.Empty, lvarDataReader("numer"))
                    mvarDataWysylki = IIf(IsDBNull(lvarDataReader("data_wysylki")), Nothing, lvarDataReader("data_wysylki"))
                    mvarPracownikId = IIf(IsDBNull(lvarDataReader("pracownik_id")), -1, lvarDataReader("pracownik_id"))

                End While
            End If
            lvarDataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the query by ID. For example, an object from New() has ID -1, so the first Save
    ''' inserts and takes ID from the returned "id". A second Save then sees that id and runs the
    ''' update.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then
            If mvarID = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_wysylka", 2, ErrorHandler)
                    .AddParameter("p_zlecenie_id", mvarZlecenieId)
                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_data_wysylki", mvarDataWysylki)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    lvarDataReader = .ExecuteQuery
                End With

                If lvarDataReader.HasRows Then
                    While lvarDataReader.Read()
                        ' Storing the new id here is what stops a repeated Save from inserting a
                        ' duplicate row.
                        mvarID = lvarDataReader("id")
                    End While
                End If

            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_wysylka", 3, ErrorHandler)
                    .AddParameter("p_id_wysylka", mvarID)
                    .AddParameter("p_zlecenie_id", mvarZlecenieId)
                    .AddParameter("p_numer", mvarNumer)
                    .AddParameter("p_data_wysylki", mvarDataWysylki)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    lvarDataReader = .ExecuteQuery

                End With
            End If
            lvarDataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only the ID is sent. The object keeps its field values and its ID afterwards, so a later
    ''' Save would take the update path.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen() Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_wysylka", 4, ErrorHandler)
                .AddParameter("p_id_wysylka", mvarID)
                lvarDataReader = .ExecuteQuery()
            End With
            lvarDataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' The integer is concatenated into the SQL text, which yields only digits and an optional
    ''' minus sign. Returns Nothing when the connection is closed or no row matches, so callers must
    ''' test for Nothing before using the table.
    ''' </summary>
    Public Shared Function PobierzWszystkiePozycje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler, ByVal IdWysylki As Integer) As DataTable
        Dim lvarDataReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "SELECT id FROM oem.pozycje_wysylki WHERE wysylka_id=" & IdWysylki & ";", ErrorHandler)
                lvarDataReader = .ExecuteQuery()
            End With
            If lvarDataReader.HasRows Then
                Dim objDt As New DataTable
                objDt.Load(lvarDataReader)
                Return objDt

            End If
            lvarDataReader.Close()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Works the same way as PobierzWszystkiePozycje but reads oem.paczki_wysylki. It returns a
    ''' single "id" column, or Nothing when the connection is closed or there are no rows.
    ''' </summary>
    Public Shared Function PobierzWszystkiePaczki(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler, ByVal IdWysylki As Integer) As DataTable
        Dim lvarDataReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "SELECT id FROM oem.paczki_wysylki WHERE wysylka_id=" & IdWysylki & ";", ErrorHandler)
                lvarDataReader = .ExecuteQuery()
            End With
            If lvarDataReader.HasRows Then
                Dim objDt As New DataTable
                objDt.Load(lvarDataReader)
                Return objDt

            End If
            lvarDataReader.Close()
        End If
        Return Nothing
    End Function
End Class
