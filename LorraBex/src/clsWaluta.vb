' Represents one row of the cls_waluta query group with a text Id and a Nazwa. Its instance
' methods follow the same load (query 1), save (query 2 or 3) and delete (query 4) pattern through
' clsSqlRunner on an open clsDataBase. The shared PobierzWszystkieOpcje runs query 5 without
' parameters and returns the result as a DataTable. ToString returns Nazwa, so an instance shows
' as its name wherever it is turned into text.
Imports BasicClasses
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class clsWaluta
    ''' <summary>
    ''' Text, yet Save compares it with -1 as a number, so it needs a numeric value such as "-1" or
    ''' "3".
    ''' </summary>
    Private mvarId As String
    Private mvarNazwa As String

    Public Property Id As String
        Get
            Return mvarId
        End Get
        Set(ByVal value As String)
            mvarId = value
        End Set
    End Property
    Public Property Nazwa As String
        Get
            Return mvarNazwa
        End Get
        Set(ByVal value As String)
            mvarNazwa = value
        End Set
    End Property

    Public Sub New()
        ' Assigning -1 to the string field stores "-1", which Save later reads as the unsaved
        ' marker.
        mvarId = -1
        mvarNazwa = String.Empty
    End Sub
    Public Sub New(ByVal Id As String, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    ''' <summary>
    ''' When the connection is closed or query 1 yields nothing, Nazwa stays Nothing and only Id
    ''' holds the value passed in.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        If lvarDbHolder.IsOpen Then
            Dim LvarRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_waluta", 1, ErrorHandler)
            With LvarRunner
                .AddParameter("p_id_waluta", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' A NULL name becomes an empty string. If several rows come back, the last
                    ' one's name is kept.
                    mvarNazwa = IIf(IsDBNull(lvarReader("nazwa")), "", lvarReader("nazwa"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDBHolder.IsOpen Then
            ' The string Id is converted to a number here, so "-1" selects query 2 and any other
            ' numeric Id selects query 3.
            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_waluta", 2, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery()
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        ' The id returned by query 2 replaces "-1", so a second Save runs query 3
                        ' instead of query 2 again.
                        mvarId = lvarReader("id")
                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_waluta", 3, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_id_waluta", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Runs query 4 with the Id. Nazwa and Id remain set on the object afterwards.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_waluta", 4, ErrorHandler)
            With lvarRunner
                .AddParameter("p_id_waluta", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If
    End Sub


    ''' <summary>
    ''' Returns Nothing in two cases: when the connection is closed, and when query 5 returns no
    ''' rows. Otherwise it returns a DataTable loaded with every row and column the query yields, so
    ''' callers must check for Nothing before binding or iterating.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler) As DataTable
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            Dim lvarRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_waluta", 5, ErrorHandler)
            With lvarRunner
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                Dim dt As New DataTable
                dt.Load(lvarReader)
                Return dt
            End If
            lvarReader.Close()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the name, or an empty string after a NULL load. This lets lists and text conversions
    ''' show the name instead of the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarNazwa
    End Function
End Class
