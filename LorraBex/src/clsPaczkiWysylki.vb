' Holds one package record, with an owning shipment id, weight and waybill number kept as text,
' and a courier company id, and moves it to and from the database through clsSqlRunner. Each
' database method runs only while the clsDataBase holder reports it is open. Save relies on Id:
' -1, set by the parameterless constructor, inserts and stores the generated id, while anything
' else updates. The shared PobierzWszystkiePaczki fills a DataTable from a query without
' parameters, and ToString shows the weight text.
#Region "Imports"

Imports System.Data.Odbc
Imports BasicClasses

#End Region

#Region "Class - Paczki Wysylki"

Public Class clsPaczkiWysylki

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

    Private mvarWysylkaId As Integer
    Public Property WysylkaId() As Integer
        Get
            Return mvarWysylkaId
        End Get
        Set(ByVal value As Integer)
            mvarWysylkaId = value
        End Set
    End Property

    Private mvarWaga As String
    Public Property Waga() As String
        Get
            Return mvarWaga
        End Get
        Set(ByVal value As String)
            mvarWaga = value
        End Set
    End Property

    Private mvarNumerListuPrzewozowego As String
    Public Property NumerListuPrzewozowego() As String
        Get
            Return mvarNumerListuPrzewozowego
        End Get
        Set(ByVal value As String)
            mvarNumerListuPrzewozowego = value
        End Set
    End Property

    Private mvarFirmaKurierskaId As Integer
    Public Property FirmaKurierskaId() As Integer
        Get
            Return mvarFirmaKurierskaId
        End Get
        Set(ByVal value As Integer)
            mvarFirmaKurierskaId = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Ids start at -1 so the first Save inserts, and the text fields start as empty strings so
    ''' they are not Nothing when passed as parameters.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarWysylkaId = -1
        mvarWaga = String.Empty
        mvarNumerListuPrzewozowego = String.Empty
        mvarFirmaKurierskaId = -1
    End Sub

    ''' <summary>
    ''' Takes all values as given; passing an existing Id makes Save update, and passing -1 makes it
    ''' insert.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal WysylkaId As Integer, ByVal Waga As String, ByVal NumerListuPrzewozowego As String, ByVal FirmaKurierskaId As Integer)
        mvarId = Id
        mvarWysylkaId = WysylkaId
        mvarWaga = Waga
        mvarNumerListuPrzewozowego = NumerListuPrzewozowego
        mvarFirmaKurierskaId = FirmaKurierskaId
    End Sub

#End Region

#Region "CRUD"

    ''' <summary>
    ''' Loads by id without first applying the -1 defaults, so with a closed holder or no matching
    ''' row the ids other than Id are 0 and the strings are Nothing.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        mvarId = ID

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_paczki_wysylki", 1, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_paczki_wysylki", mvarId)
                lvarReader = .ExecuteQuery
            End With

            If lvarReader.HasRows Then
                ' NULL columns map to -1 for ids and to String.Empty for text; if several rows
                ' come back, the last one's values are kept.
                While lvarReader.Read
                    mvarWysylkaId = IIf(IsDBNull(lvarReader.Item("wysylka_id")), -1, lvarReader.Item("wysylka_id"))
                    mvarWaga = IIf(IsDBNull(lvarReader.Item("waga")), String.Empty, lvarReader.Item("waga"))
                    mvarNumerListuPrzewozowego = IIf(IsDBNull(lvarReader.Item("numer_listu_przewozowego")), String.Empty, lvarReader.Item("numer_listu_przewozowego"))
                    mvarFirmaKurierskaId = IIf(IsDBNull(lvarReader.Item("firma_kurierska_id")), -1, lvarReader.Item("firma_kurierska_id"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Inserts when mvarId is -1 and updates otherwise; both branches send every field, and the
    ''' update also sends the id to locate the row.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then

            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                        "queries_oem", "cls_paczki_wysylki", 2, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_wysylka_id", mvarWysylkaId)
                    .AddParameter("p_waga", mvarWaga)
                    .AddParameter("p_numer_listu_przewozowego", mvarNumerListuPrzewozowego)
                    .AddParameter("p_firma_kurierska_id", mvarFirmaKurierskaId)
                    lvarReader = .ExecuteQuery
                End With
                ' The new key read from the id column replaces -1, so the next Save on this object
                ' becomes an update.
                If lvarReader.HasRows Then
                    While lvarReader.Read
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                "queries_oem", "cls_paczki_wysylki", 3, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_id_paczki_wysylki", mvarId)
                    .AddParameter("p_wysylka_id", mvarWysylkaId)
                    .AddParameter("p_waga", mvarWaga)
                    .AddParameter("p_numer_listu_przewozowego", mvarNumerListuPrzewozowego)
                    .AddParameter("p_firma_kurierska_id", mvarFirmaKurierskaId)
                    lvarReader = .ExecuteQuery
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes by the current Id only; the object keeps its values and its Id afterwards.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                 "queries_oem", "cls_paczki_wysylki", 4, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_paczki_wysylki", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

#End Region

#Region "SharedFunctions"

    ''' <summary>
    ''' Runs a parameterless query and loads its rows; with no rows or a closed holder, lvarTable is
    ''' never assigned and the function returns Nothing.
    ''' </summary>
    Public Shared Function PobierzWszystkiePaczki(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarTable As DataTable

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_paczki_wysylki", 5, ErrorHandler)

            With lvarRunner
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                lvarTable = New DataTable()
                lvarTable.Load(lvarReader)
            End If
            lvarReader.Close()
        End If
        Return lvarTable
    End Function

    ''' <summary>
    ''' Shows the weight text, so a package whose Waga is "2.5" displays as 2.5, and a default
    ''' object displays as an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Waga
    End Function

#End Region

End Class

#End Region
