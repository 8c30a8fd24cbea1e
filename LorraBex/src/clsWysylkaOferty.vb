' Represents one row of the "cls_wysylka_oferty" queries in memory and moves it to and from the
' database. The ID constructor loads the fields with query 1. Save inserts with query 2 while ID
' is -1 and keeps the returned id, and it updates with query 3 after that. Delete uses query 4,
' and the shared PobierzWysylki lists the rows for one OfertaId with query 5.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsWysylkaOferty
    Private mvarID As Integer
    Private mvarOfertaId As Integer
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

    Public Property OfertaId As Integer
        Get
            Return mvarOfertaId
        End Get
        Set(ByVal value As Integer)
            mvarOfertaId = value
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
    ''' -1 means the object is not stored yet; Save tests ID for exactly this value.
    ''' </summary>
    Public Sub New()
        mvarID = -1
        mvarOfertaId = -1
        mvarDataWysylki = Date.Today
        mvarPracownikId = -1

    End Sub

    ''' <summary>
    ''' New() is not called here. When no row is found, OfertaId and PracownikID stay 0 and
    ''' DataWysylki stays Date.MinValue, not -1 and today.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        mvarID = ID
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_wysylka_oferty", 1, ErrorHandler)
                .AddParameter("p_id_wysylka_oferty", mvarID)
                lvarDataReader = .ExecuteQuery
            End With

            If lvarDataReader.HasRows Then
                While lvarDataReader.Read

                    ' IIf evaluates both arguments. A NULL becomes -1 for the ids and Nothing for
                    ' the date, and Nothing becomes Date.MinValue once assigned to a Date. With
                    ' several rows the last one read wins.
                    mvarOfertaId = IIf(IsDBNull(lvarDataReader("oferta_id")), -1, lvarDataReader("oferta_id"))
                    mvarDataWysylki = IIf(IsDBNull(lvarDataReader("data_wysylki")), Nothing, lvarDataReader("data_wysylki"))
                    mvarPracownikId = IIf(IsDBNull(lvarDataReader("pracownik_id")), -1, lvarDataReader("pracownik_id"))

                End While
            End If
            lvarDataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Any ID other than -1, including 0 from an unmatched load, goes to the update query 3 instead
    ''' of an insert.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then
            If mvarID = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_wysylka_oferty", 2, ErrorHandler)
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_data_wysylki", mvarDataWysylki)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    lvarDataReader = .ExecuteQuery
                End With

                If lvarDataReader.HasRows Then
                    While lvarDataReader.Read()
                        ' Keeping the returned id switches later Save calls to the update branch,
                        ' so the same object is not inserted twice.
                        mvarID = lvarDataReader("id")
                    End While
                End If

            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_wysylka_oferty", 3, ErrorHandler)
                    .AddParameter("p_id_wysylka_oferty", mvarID)
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_data_wysylki", mvarDataWysylki)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    lvarDataReader = .ExecuteQuery

                End With
            End If
            lvarDataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' The object keeps its ID after the delete, so calling Save afterwards runs an update, not an
    ''' insert.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarDataReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen() Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_wysylka_oferty", 4, ErrorHandler)
                .AddParameter("p_id_wysylka_oferty", mvarID)
                lvarDataReader = .ExecuteQuery()
            End With
            lvarDataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' The ErrorHandler parameter comes last here, unlike the other methods. Returns Nothing when
    ''' the connection is closed or query 5 finds no rows for the given OfertaId, and otherwise a
    ''' DataTable loaded with every row it returned.
    ''' </summary>
    Public Shared Function PobierzWysylki(ByVal lvarDbHolder As clsDataBase, ByVal lvarOfertaId As Integer, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim lvarDataReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen() Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_wysylka_oferty", 5, ErrorHandler)
                .AddParameter("p_oferta_id", lvarOfertaId)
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
