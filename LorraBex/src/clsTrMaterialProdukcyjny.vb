' Keeps one record made of integer ids, four text values and a creation date, and copies it to and
' from the database through BasicClasses.clsSqlRunner under the query key
' "cls_material_produkcyjny". A caller creates it empty or loads it by id, changes properties,
' then calls Save, which inserts when Id is -1 and reads the new key back, or updates the existing
' row otherwise; Delete removes the row by Id. Queries 1 to 4 of the "queries_tracking" group
' load, insert, update and delete. Ids and text fields use -1 or "-1" for a missing value, both
' when created empty and when a loaded column is null, and the date uses Date.MinValue.
Option Strict On
Option Explicit On
Imports BasicClasses

Public Class clsTrMaterialProdukcyjny
    Private mvarId As Integer
    Private mvarSchematId As Integer
    ''' <summary>
    ''' WymiarMin, WymiarMax, Ilosc and Wytrzymalosc are held as text and passed to the queries as
    ''' they stand, so any number formatting is left to the caller.
    ''' </summary>
    Private mvarWymiarMin As String
    Private mvarWymiarMax As String
    Private mvarIlosc As String
    Private mvarPracownikId As Integer
    Private mvarPakowanieId As Integer
    Private mvarMaterialId As Integer
    ''' <summary>
    ''' Date.MinValue here stands for an unknown creation date, both on a new record and when the
    ''' column is null.
    ''' </summary>
    Private mvarDataUtworzenia As Date
    Private mvarWytrzymalosc As String
#Region "Fields"
    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property
    Public Property SchematId() As Integer
        Get
            SchematId = mvarSchematId
        End Get
        Set(ByVal value As Integer)
            mvarSchematId = value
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
    Public Property PakowanieId() As Integer
        Get
            PakowanieId = mvarPakowanieId
        End Get
        Set(ByVal value As Integer)
            mvarPakowanieId = value
        End Set
    End Property
    Public Property MaterialId() As Integer
        Get
            MaterialId = mvarMaterialId
        End Get
        Set(ByVal value As Integer)
            mvarMaterialId = value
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
    Public Property Wytrzymalosc() As String
        Get
            Wytrzymalosc = mvarWytrzymalosc
        End Get
        Set(ByVal value As String)
            mvarWytrzymalosc = value
        End Set
    End Property
#End Region

#Region "Constructors"
    ' Constructor of new element
    Public Sub New()
        mvarId = -1
        mvarSchematId = -1
        ' "-1" is the same marker the loader uses for null text columns. A fresh
        ' record and a loaded one with empty columns therefore look alike.
        mvarWymiarMin = "-1"
        mvarWymiarMax = "-1"
        mvarIlosc = "-1"
        mvarPracownikId = -1
        mvarPakowanieId = -1
        mvarMaterialId = -1
        ' Nothing is Date.MinValue, which stands for "no creation date".
        mvarDataUtworzenia = Nothing
        mvarWytrzymalosc = "-1"
    End Sub


    ' Constructor of exists element
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader

        ' If the database is closed or no row matches, the ids other than Id stay 0 and the text
        ' fields stay Nothing, which differs from the -1 and "-1" markers set by the parameterless
        ' constructor.
        mvarId = ID

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_material_produkcyjny", 1, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_material_produkcyjny", CStr(mvarId))
                ' Query 1 is expected to return the record's columns by name; each one read below
                ' must exist in its result.
                lvarReader = .ExecuteQuery()
            End With

            If lvarReader.HasRows Then
                Do While lvarReader.Read()
                    mvarSchematId = CInt(IIf(IsDBNull(lvarReader!schemat_id), -1, lvarReader!schemat_id))
                    ' IIf returns an Object, so the -1 fallback is turned into the text "-1" by
                    ' CStr; a null wymiar_min therefore reads back exactly like a fresh record's
                    ' value.
                    mvarWymiarMin = CStr(IIf(IsDBNull(lvarReader!wymiar_min), -1, lvarReader!wymiar_min))
                    mvarWymiarMax = CStr(IIf(IsDBNull(lvarReader!wymiar_max), -1, lvarReader!wymiar_max))
                    mvarIlosc = CStr(IIf(IsDBNull(lvarReader!ilosc), -1, lvarReader!ilosc))
                    mvarPracownikId = CInt(IIf(IsDBNull(lvarReader!pracownik_id), -1, lvarReader!pracownik_id))
                    mvarPakowanieId = CInt(IIf(IsDBNull(lvarReader!pakowanie_id), -1, lvarReader!pakowanie_id))
                    mvarMaterialId = CInt(IIf(IsDBNull(lvarReader!material_id), -1, lvarReader!material_id))
                    ' CDate of Nothing gives Date.MinValue, so a null data_utworzenia ends up
                    ' equal to the default set by the parameterless constructor.
                    mvarDataUtworzenia = CDate(IIf(IsDBNull(lvarReader!data_utworzenia), Nothing, lvarReader!data_utworzenia))
                    mvarWytrzymalosc = CStr(IIf(IsDBNull(lvarReader!wytrzymalosc), -1, lvarReader!wytrzymalosc))
                Loop
            End If
            lvarReader.Close()
        End If
    End Sub
#End Region

#Region "Methods"
    Public Sub Save(ByVal lvarDBHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader
        Dim RunnerQuery As BasicClasses.clsSqlRunner
        lvarReader = Nothing

        If lvarDBHolder.IsOpen Then
            ' Id = -1 is the only test for a new record; an Id that was never inserted but is not
            ' -1 goes to the update branch.
            If (mvarId = -1) Then
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_material_produkcyjny", 2, ErrorHandler)
                With RunnerQuery
                    .AddParameter("p_schemat_id", CStr(mvarSchematId))
                    ' Text fields are handed over unchanged, including the "-1" marker, which is
                    ' passed as that text.
                    .AddParameter("p_wymiar_min", mvarWymiarMin)
                    .AddParameter("p_wymiar_max", mvarWymiarMax)
                    .AddParameter("p_ilosc", mvarIlosc)
                    .AddParameter("p_pracownik_id", CStr(mvarPracownikId))
                    .AddParameter("p_pakowanie_id", CStr(mvarPakowanieId))
                    .AddParameter("p_material_id", CStr(mvarMaterialId))
                    ' The date is sent as text built by CStr, so its form follows VB conversion
                    ' rules and the current culture; Date.MinValue is sent as text as well.
                    .AddParameter("p_data_utworzenia", CStr(mvarDataUtworzenia))
                    .AddParameter("p_wytrzymalosc", mvarWytrzymalosc)
                    lvarReader = .ExecuteQuery()
                End With
                ' Reads the key made by the insert query from its id column; without a returned
                ' row Id stays -1, so the next Save inserts again.
                If lvarReader.HasRows Then
                    Do While lvarReader.Read()
                        mvarId = CInt(lvarReader!id)
                    Loop
                End If
            Else
                ' Update sends the key and every field, so all columns are overwritten from this
                ' object, including fields still holding their markers.
                RunnerQuery = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_material_produkcyjny", 3, ErrorHandler)
                With RunnerQuery
                    .AddParameter("p_id_material_produkcyjny", CStr(mvarId))
                    .AddParameter("p_schemat_id", CStr(mvarSchematId))
                    .AddParameter("p_wymiar_min", mvarWymiarMin)
                    .AddParameter("p_wymiar_max", mvarWymiarMax)
                    .AddParameter("p_ilosc", mvarIlosc)
                    .AddParameter("p_pracownik_id", CStr(mvarPracownikId))
                    .AddParameter("p_pakowanie_id", CStr(mvarPakowanieId))
                    .AddParameter("p_material_id", CStr(mvarMaterialId))
                    .AddParameter("p_data_utworzenia", CStr(mvarDataUtworzenia))
                    .AddParameter("p_wytrzymalosc", mvarWytrzymalosc)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes by the current Id only; with Id = -1 the query still runs, with "-1" as the key.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As Odbc.OdbcDataReader

        lvarReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim RunnerQuery As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_material_produkcyjny", 4, ErrorHandler)
            With RunnerQuery
                .AddParameter("p_id_material_produkcyjny", CStr(mvarId))
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If

    End Sub
#End Region

End Class
