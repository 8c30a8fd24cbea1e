' Holds one record with a text id and a name, and reads, saves and deletes it through the numbered
' queries of the cls_stop group in queries_oem, run by clsSqlRunner. The text "-1" marks an object
' not yet stored. Save compares the id numerically to choose between query 2, whose result
' supplies the new id, and query 3, which rewrites the existing row. Each database method does
' nothing when the connection is not open, and PobierzWszystkieOpcje returns the rows of query 5
' as a DataTable.
Imports System.Data.Odbc
Imports BasicClasses
Public Class clsStop
#Region "properties"
    Private mvarId As String
    Private mvarNazwa As String

    Public Property Id() As String
        Get
            Id = mvarId
        End Get
        Set(ByVal value As String)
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

#End Region

#Region "life&death"
    ''' <summary>
    ''' "-1" is stored as text so that the numeric comparison in Save sees a new object.
    ''' </summary>
    Public Sub New()
        mvarId = "-1"
        mvarNazwa = String.Empty
    End Sub

    Public Sub New(ByVal Id As String, ByVal Nazwa As String)
        mvarId = Id
        mvarNazwa = Nazwa
    End Sub

    ''' <summary>
    ''' Loads the name for the given id with query 1, passing the id string unchanged. With a closed
    ''' connection or no matching row, Nazwa stays Nothing. A null name becomes String.Empty, and
    ''' with several rows the last one wins.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        mvarId = ID
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_stop", 1, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_stop", mvarId)
                MyReader = .ExecuteQuery
            End With

            If MyReader.HasRows Then
                While MyReader.Read
                    mvarNazwa = IIf(IsDBNull(MyReader("nazwa")), String.Empty, MyReader("nazwa"))
                End While
            End If
            MyReader.Close()
        End If

    End Sub
#End Region

#Region "lib"
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then
            ' mvarId is text compared with the number -1, so Visual Basic converts the text to a
            ' number first: "-1" chooses query 2 and "12" chooses query 3, while text that is not
            ' a number raises an InvalidCastException here.
            If mvarId = -1 Then
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_stop", 2, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_nazwa", mvarNazwa)
                    MyReader = .ExecuteQuery
                End With
                If MyReader.HasRows Then
                    While MyReader.Read
                        ' The returned id is kept as text, e.g. an id column of 15 becomes "15",
                        ' which later goes unchanged to query 3 or 4.
                        mvarId = CType(MyReader("id"), String)
                    End While
                End If
            Else
                Dim lvarSqlRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_stop", 3, ErrorHandler)
                With lvarSqlRunner
                    .AddParameter("p_id_stop", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    MyReader = .ExecuteQuery
                End With
            End If
            MyReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Removes the row by the current text id with query 4; the object keeps its fields afterwards.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim MyReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_stop", 4, ErrorHandler)
            With lvarSqlRunner
                .AddParameter("p_id_stop", mvarId)
                MyReader = .ExecuteQuery
            End With
            MyReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Gives Nothing rather than an empty DataTable when the connection is closed or no rows come
    ''' back.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
        Dim MyReader As OdbcDataReader = Nothing
        Dim dt As DataTable = Nothing
        If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_stop", 5, ErrorHandler)
            With lvarSqlRunner
                MyReader = .ExecuteQuery
            End With
            If MyReader.HasRows Then
                dt = New DataTable
                dt.Load(MyReader)
            End If
            MyReader.Close()
        End If
        PobierzWszystkieOpcje = dt

    End Function
#End Region

#Region "overrides"
    Public Overrides Function ToString() As String
        ToString = mvarNazwa
    End Function
#End Region

End Class
