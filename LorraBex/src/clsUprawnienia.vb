' Represents one row of the cls_uprawnienia query group: an integer Id, the integers PracownikId
' and FunkcjaId, and two Boolean flags, WyznModyfikacji and WyznOdczytu. The loading constructor
' reads these values with query 1. Save sends them through query 2 when Id is -1 and through query
' 3 otherwise, and Delete passes only the Id to query 4. Every database step first checks that the
' clsDataBase is open and otherwise silently does nothing. Query 2 hands back the new id, which is
' what moves an object from the first Save path to the second.
Imports BasicClasses
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class clsUprawnienia
    ''' <summary>
    ''' -1 means not yet stored. Save branches on this value, and Delete and the query 3 path both
    ''' send it as p_id_uprawnienia.
    ''' </summary>
    Private mvarId As Integer
    Private mvarPracownikId As Integer
    Private mvarFunkcjaId As Integer
    ''' <summary>
    ''' Both flags default to False when neither a constructor argument nor a database value sets
    ''' them.
    ''' </summary>
    Private mvarWyznModyfikacji As Boolean
    Private mvarWyznOdczytu As Boolean


    Public Property Id As Integer
        Get
            Return mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property
    Public Property PracownikId As Integer
        Get
            Return mvarPracownikId
        End Get
        Set(ByVal value As Integer)
            mvarPracownikId = value
        End Set
    End Property
    Public Property FunkcjaId As Integer
        Get
            Return mvarFunkcjaId
        End Get
        Set(ByVal value As Integer)
            mvarFunkcjaId = value
        End Set
    End Property
    Public Property WyznModyfikacji As Boolean
        Get
            Return mvarWyznModyfikacji
        End Get
        Set(ByVal value As Boolean)
            mvarWyznModyfikacji = value
        End Set
    End Property
    Public Property WyznOdczytu As Boolean
        Get
            Return mvarWyznOdczytu
        End Get
        Set(ByVal value As Boolean)
            mvarWyznOdczytu = value
        End Set
    End Property

    ''' <summary>
    ''' Sets every id to -1 and both flags to False, so an object built this way is stored through
    ''' query 2 on its first Save.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarPracownikId = -1
        mvarFunkcjaId = -1
        mvarWyznModyfikacji = False
        mvarWyznOdczytu = False
    End Sub
    ''' <summary>
    ''' Takes all values as given, with no check. Passing an existing Id makes the first Save run
    ''' query 3 for that Id, while passing -1 makes it run query 2.
    ''' </summary>
    Public Sub New(ByVal Id As Integer,
                   ByVal PracownikId As Integer,
                   ByVal FunkcjaId As Integer,
                   ByVal WyznModyfikacji As Boolean,
                   ByVal WyznOdczytu As Boolean)
        mvarId = Id
        mvarPracownikId = PracownikId
        mvarFunkcjaId = FunkcjaId
        mvarWyznModyfikacji = WyznModyfikacji
        mvarWyznOdczytu = WyznOdczytu

    End Sub
    ''' <summary>
    ''' Only Id is guaranteed. When the connection is closed or query 1 yields no row, PracownikId
    ''' and FunkcjaId stay 0 and both flags stay False, which differs from the -1 markers of the
    ''' parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        If lvarDbHolder.IsOpen Then
            Dim LvarRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_uprawnienia", 1, ErrorHandler)
            With LvarRunner
                .AddParameter("p_id_uprawnienia", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                ' If several rows come back, each overwrites the previous values and the last row
                ' wins.
                While lvarReader.Read()
                    ' IIf evaluates both of its arguments. A NULL id becomes -1, and any other
                    ' value is converted implicitly to Integer.
                    mvarPracownikId = IIf(IsDBNull(lvarReader("pracownik_id")), -1, lvarReader("pracownik_id"))
                    mvarFunkcjaId = IIf(IsDBNull(lvarReader("funkcja_id")), -1, lvarReader("funkcja_id"))
                    ' A NULL flag reads as False. Otherwise the column value is converted
                    ' implicitly to Boolean.
                    mvarWyznModyfikacji = IIf(IsDBNull(lvarReader("wyzn_modyfikacji")), False, lvarReader("wyzn_modyfikacji"))
                    mvarWyznOdczytu = IIf(IsDBNull(lvarReader("wyzn_odczytu")), False, lvarReader("wyzn_odczytu"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Example: a new object with PracownikId 5 and FunkcjaId 3 runs query 2 with those values. If
    ''' that query returns id 42, a second Save runs query 3 with p_id_uprawnienia 42.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDBHolder.IsOpen Then
            ' Here Id is already an Integer, so the -1 check needs no conversion.
            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_uprawnienia", 2, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_funkcja_id", mvarFunkcjaId)
                    .AddParameter("p_wyzn_modyfikacji", mvarWyznModyfikacji)
                    .AddParameter("p_wyzn_odczytu", mvarWyznOdczytu)
                    lvarReader = .ExecuteQuery()
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        ' If query 2 returns no row, Id remains -1, so a later Save inserts
                        ' through query 2 again instead of running query 3.
                        mvarId = lvarReader("id")
                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_uprawnienia", 3, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_id_uprawnienia", mvarId)
                    .AddParameter("p_pracownik_id", mvarPracownikId)
                    .AddParameter("p_funkcja_id", mvarFunkcjaId)
                    .AddParameter("p_wyzn_modyfikacji", mvarWyznModyfikacji)
                    .AddParameter("p_wyzn_odczytu", mvarWyznOdczytu)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sends only the Id to query 4. The object keeps its Id and flags afterwards.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_uprawnienia", 4, ErrorHandler)
            With lvarRunner
                .AddParameter("p_id_uprawnienia", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If
    End Sub



End Class
