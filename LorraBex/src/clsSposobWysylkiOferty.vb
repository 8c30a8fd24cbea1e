' Represents one named option, an id plus a display name, stored through the
' cls_sposob_wysylki_oferty group of queries_oem. In that group, queries 1 to 5 load one option,
' insert, update, delete and list all options. An instance can be built from known values or
' loaded by id, and Save inserts when Id is -1 and otherwise updates. The shared
' PobierzWszystkieOpcje returns every option as a DataTable. ToString yields the name, so list
' controls that show items by ToString display it.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsSposobWysylkiOferty
    Private mvarId As Integer
    Private mvarNazwa As String

    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property

    Public Property Nazwa() As String
        Get
            Nazwa = mvarNazwa
        End Get
        Set(ByVal value As String)
            mvarNazwa = value
        End Set
    End Property

    Public Sub New()
        ' -1 makes Save insert; the name starts as an empty string, not Nothing.
        mvarId = -1
        mvarNazwa = ""
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, _
                   ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        ' With a closed connection only Id is set and Nazwa stays Nothing, so ToString returns
        ' Nothing.
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sposob_wysylki_oferty", 1, ErrorHandler)
                .AddParameter("p_sposob_wysylki_oferty_id", mvarId)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' NULL becomes an empty name; if several rows match, the last one read is
                    ' kept.
                    mvarNazwa = IIf(IsDBNull(lvarReader.Item("nazwa")), "", lvarReader.Item("nazwa"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, _
                        ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDBHolder.IsOpen Then
            ' -1 selects the insert (query 2), which sends only the name; any other Id runs the
            ' update (query 3).
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sposob_wysylki_oferty", 2, ErrorHandler)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        ' The new key from column id replaces -1, so the next Save updates this
                        ' row.
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sposob_wysylki_oferty", 3, ErrorHandler)
                    .AddParameter("p_id_sposob_zamowienia", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
            End If
            ' Closes the reader of whichever query ran.
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, _
                      ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sposob_wysylki_oferty", 4, ErrorHandler)
                .AddParameter("p_id_sposob_wysylki_oferty", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs query 5 with no parameters. The result is Nothing when the connection is closed or no
    ''' rows come back, so callers must check before using the table.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sposob_wysylki_oferty", 5, ErrorHandler)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                PobierzWszystkieOpcje = New DataTable
                ' Load builds the columns from the reader's result set and reads all rows before
                ' the close below.
                PobierzWszystkieOpcje.Load(lvarReader)
            End If
            lvarReader.Close()
        End If
    End Function

    Public Overrides Function ToString() As String
        ' The display text is the name alone, for example an empty string for a fresh object.
        ToString = mvarNazwa
    End Function
End Class
