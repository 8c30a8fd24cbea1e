' Maps one composition record, which links StopId with PierwiastekId, to a database row. It uses
' numbered queries in the cls_sklad group of queries_oem: query 1 loads by id, 2 inserts, 3
' updates and 4 deletes. Each method first checks that the holder reports an open connection and
' does nothing otherwise. An Id of -1 marks an object that has not been stored, so Save inserts it
' and takes over the key the insert returns; a later Save on the same object then updates that
' row.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsSklad
    ''' <summary>
    ''' Key of the row; -1 means not stored yet and is what Save tests to choose insert over update.
    ''' </summary>
    Private mvarId As Integer
    Private mvarStopId As Integer
    Private mvarPierwiastekId As Integer

    Public Property Id() As Integer
        Get
            Id = mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
        End Set
    End Property

    Public Property StopId() As Integer
        Get
            StopId = mvarStopId
        End Get
        Set(ByVal value As Integer)
            mvarStopId = value
        End Set
    End Property

    Public Property PierwiastekId() As Integer
        Get
            PierwiastekId = mvarPierwiastekId
        End Get
        Set(ByVal value As Integer)
            mvarPierwiastekId = value
        End Set
    End Property

    Public Sub New()
        ' All three ids start at -1, the unset marker, so Save on a fresh object inserts.
        mvarId = -1
        mvarStopId = -1
        mvarPierwiastekId = -1
    End Sub

    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, _
                   ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        ' With a closed connection only Id is assigned; StopId and PierwiastekId keep the Integer
        ' default 0, not -1, because this constructor does not call the parameterless one.
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sklad", 1, ErrorHandler)
                .AddParameter("p_id_sklad", mvarId)
                lvarReader = .ExecuteQuery
            End With
            ' With no matching row both links stay 0. If several rows came back, the last one read
            ' wins. A NULL column becomes -1.
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    mvarStopId = IIf(IsDBNull(lvarReader.Item("stop_id")), -1, lvarReader.Item("stop_id"))
                    mvarPierwiastekId = IIf(IsDBNull(lvarReader.Item("pierwiastek_id")), -1, lvarReader.Item("pierwiastek_id"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, _
                        ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDBHolder.IsOpen Then
            ' Id -1 selects the insert (query 2, links only); any other value updates the row with
            ' that key (query 3).
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sklad", 2, ErrorHandler)
                    .AddParameter("p_stop_id", mvarStopId)
                    .AddParameter("p_pierwiastek_id", mvarPierwiastekId)
                    lvarReader = .ExecuteQuery
                End With
                ' The insert is expected to return the new key in column id; if it returns no row,
                ' Id stays -1 and the next Save inserts again.
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sklad", 3, ErrorHandler)
                    .AddParameter("p_id_sklad", mvarId)
                    .AddParameter("p_stop_id", mvarStopId)
                    .AddParameter("p_pierwiastek_id", mvarPierwiastekId)
                    lvarReader = .ExecuteQuery
                End With
            End If
            ' One close serves the reader of whichever branch ran.
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, _
                      ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sklad", 4, ErrorHandler)
                ' Deletes by key only; the object's fields, Id included, are left as they were.
                .AddParameter("p_id_sklad", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub
End Class
