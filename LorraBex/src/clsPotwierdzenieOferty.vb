' Represents a confirmation of an offer, made up of an offer id, an employee id, free-text
' information and a confirmation timestamp, and stores it through clsSqlRunner while the
' clsDataBase holder is open. The parameterless constructor marks a new object with -1 ids and
' stamps the current time, and the loading constructor fills the fields from one row. Save inserts
' or updates depending on whether Id is -1, and Delete removes the row with the current Id.
#Region "Imports"

Imports System.Data.Odbc
Imports BasicClasses

#End Region

#Region "Class - Potwierdzenie Oferty"

Public Class clsPotwierdzenieOferty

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

    Private mvarOfertaId As Integer
    Public Property OfertaId() As Integer
        Get
            Return mvarOfertaId
        End Get
        Set(ByVal value As Integer)
            mvarOfertaId = value
        End Set
    End Property

    Private mvarPracownikId As Integer
    Public Property PracownikId() As Integer
        Get
            Return mvarPracownikId
        End Get
        Set(ByVal value As Integer)
            mvarPracownikId = value
        End Set
    End Property

    Private mvarInformacje As String
    Public Property Informacje() As String
        Get
            Return mvarInformacje
        End Get
        Set(ByVal value As String)
            mvarInformacje = value
        End Set
    End Property

    Private mvarDataPotwierdzenia As Date
    Public Property DataPotwierdzenia() As Date
        Get
            Return mvarDataPotwierdzenia
        End Get
        Set(ByVal value As Date)
            mvarDataPotwierdzenia = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Now() stamps the creation time, so a confirmation saved without setting DataPotwierdzenia
    ''' carries the moment the object was built.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarOfertaId = -1
        mvarPracownikId = -1
        mvarInformacje = String.Empty
        mvarDataPotwierdzenia = Now()
    End Sub


    ''' <summary>
    ''' Only Id, OfertaId and Informacje come from the arguments; PracownikId and DataPotwierdzenia
    ''' are read from the object's own properties, which at this point still hold the defaults 0 and
    ''' the zero Date (1/1/0001).
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal OfertaId As Integer, ByVal Informacje As String)
        mvarId = Id
        mvarOfertaId = OfertaId
        mvarPracownikId = PracownikId
        mvarInformacje = Informacje
        mvarDataPotwierdzenia = DataPotwierdzenia

    End Sub

#End Region

#Region "CRUD"

    ''' <summary>
    ''' If the holder is closed or no row matches, OfertaId and PracownikId stay 0, Informacje stays
    ''' Nothing and the date stays at its zero value.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        mvarId = ID

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_potwierdzenie_oferty", 1, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_potwierdzenie_oferty", mvarId)
                lvarReader = .ExecuteQuery
            End With

            If lvarReader.HasRows Then
                While lvarReader.Read
                    mvarOfertaId = IIf(IsDBNull(lvarReader.Item("oferta_id")), -1, lvarReader.Item("oferta_id"))
                    mvarPracownikId = IIf(IsDBNull(lvarReader.Item("pracownik_id")), -1, lvarReader.Item("pracownik_id"))
                    mvarInformacje = IIf(IsDBNull(lvarReader.Item("informacje")), String.Empty, lvarReader.Item("informacje"))
                    ' For a NULL date, assigning Nothing to a Date gives 1/1/0001 rather than a
                    ' null value; other NULLs map to -1 or an empty string.
                    mvarDataPotwierdzenia = IIf(IsDBNull(lvarReader.Item("data_potwierdzenia")), Nothing, lvarReader.Item("data_potwierdzenia"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then

            ' A -1 from the parameterless constructor selects the insert, and any other Id
            ' updates.
            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                        "queries_oem", "cls_potwierdzenie_oferty", 2, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_informacje", mvarInformacje)
                    .AddParameter("p_data_potwierdzenia", mvarDataPotwierdzenia)
                    lvarReader = .ExecuteQuery
                End With
                ' The inserted row's id replaces -1, so the next Save updates.
                If lvarReader.HasRows Then
                    While lvarReader.Read
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                "queries_oem", "cls_potwierdzenie_oferty", 3, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_id_potwierdzenie_oferty", mvarId)
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_informacje", mvarInformacje)
                    .AddParameter("p_data_potwierdzenia", mvarDataPotwierdzenia)
                    lvarReader = .ExecuteQuery
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Removes the row by the current Id; the object's values remain as they were.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                 "queries_oem", "cls_potwierdzenie_oferty", 4, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_potwierdzenie_oferty", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

#End Region

End Class

#End Region
