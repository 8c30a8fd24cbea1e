' Holds one record of the cls_rodzic query group and moves it to and from the database through
' clsSqlRunner, using query 1 to load, 2 to insert, 3 to update and 4 to delete. A record can be
' built empty, from values, or loaded by Id. Save reads mvarId to choose between insert and
' update, and after an insert it writes back the returned id, so later saves go to the update
' branch. Every database method first checks clsDataBase.IsOpen and does nothing if the connection
' is closed. Failures are logged to ErrorHandler and then rethrown as a clsError.
Imports BasicClasses

Public Class clsTrRodzic

#Region "Members"
    ''' <summary>
    ''' Declared as a String but starts at -1, so it holds the text "-1". Save compares it with -1
    ''' to decide whether the row still has to be inserted. After an insert it holds whatever the id
    ''' column returned.
    ''' </summary>
    Private mvarId As String = -1
    ''' <summary>
    ''' -1 is also what the loading constructor writes when drut_id or drut_rodzic_id is DBNull, so
    ''' after a load -1 cannot be told apart from a null column.
    ''' </summary>
    Private mvarDrutId As Integer = -1
    Private mvarDrutRodzicId As Integer = -1
    Private mvarWyznMaterialProdukcyjny As Boolean = False
    Private mvarWaga As String = String.Empty
#End Region

#Region "Properties"
    Public Property Id() As String
        Get
            Id = mvarId
        End Get
        Set(ByVal value As String)
            mvarId = value
        End Set
    End Property

    Public Property DrutId() As Integer
        Get
            DrutId = mvarDrutId
        End Get
        Set(ByVal value As Integer)
            mvarDrutId = value
        End Set
    End Property

    Public Property DrutRodzicId() As Integer
        Get
            DrutRodzicId = mvarDrutRodzicId
        End Get
        Set(ByVal value As Integer)
            mvarDrutRodzicId = value
        End Set
    End Property

    Public Property WyznMaterialProdukcyjny() As Boolean
        Get
            WyznMaterialProdukcyjny = mvarWyznMaterialProdukcyjny
        End Get
        Set(ByVal value As Boolean)
            mvarWyznMaterialProdukcyjny = value
        End Set
    End Property
    Public Property Waga() As String
        Get
            Waga = mvarWaga
        End Get
        Set(ByVal value As String)
            mvarWaga = value
        End Set
    End Property

#End Region   'Properties

#Region "Constructors"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills every field directly and never touches the database. Passing -1 as Id makes a later
    ''' Save insert, and any other Id makes it update.
    ''' </summary>
    Public Sub New(ByVal Id As String, ByVal DrutId As Integer, ByVal DrutRodzicId As Integer, ByVal WyznMaterialuProdukcyjny As Boolean, ByVal Waga As String)
        mvarId = Id
        mvarDrutId = DrutId
        mvarDrutRodzicId = DrutRodzicId
        mvarWyznMaterialProdukcyjny = WyznMaterialuProdukcyjny
        mvarWaga = Waga
    End Sub

    ''' <summary>
    ''' Id is stored before the query runs. If the connection is closed or no row matches, the
    ''' object keeps that Id with every other field at its declared default, and no error is raised.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try
            mvarId = ID

            Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

            If lvarDbHolder.IsOpen() Then
                Dim lvarSqlRunner As clsSqlRunner

                lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_rodzic", 1, ErrorHandler)

                With lvarSqlRunner
                    .AddParameter("p_id_rodzic", mvarId)
                    lvarOdbcReader = .ExecuteQuery

                End With

                ' Each row read overwrites all four fields, so the last row wins. Any DBNull
                ' column falls back to the same default its field is declared with.
                If lvarOdbcReader.HasRows Then
                    'while
                    While lvarOdbcReader.Read
                        mvarDrutId = IIf(IsDBNull(lvarOdbcReader.Item("drut_id")), -1, lvarOdbcReader.Item("drut_id"))
                        mvarDrutRodzicId = IIf(IsDBNull(lvarOdbcReader.Item("drut_rodzic_id")), -1, lvarOdbcReader.Item("drut_rodzic_id"))
                        mvarWyznMaterialProdukcyjny = IIf(IsDBNull(lvarOdbcReader.Item("wyzn_material_produkcyjny")), False, lvarOdbcReader.Item("wyzn_material_produkcyjny"))
                        mvarWaga = IIf(IsDBNull(lvarOdbcReader.Item("waga")), String.Empty, lvarOdbcReader.Item("waga"))

                    End While

                End If
                lvarOdbcReader.Close()

            End If


        Catch Ex As Exception
            ' The original message goes to ErrorHandler first, and then a clsError with the
            ' generic cannot-read text is thrown. Callers therefore catch clsError and find the
            ' underlying detail in the handler.
            ErrorHandler.AddError(New clsError(Ex.Message, clsApplicationConst.conErrorTypeError, Err))
            Dim lvarToRaise As New clsError(clsApplicationConst.conCantReadRecord, clsApplicationConst.conErrorTypeError, Err)
            Err.Clear()
            Throw lvarToRaise

        End Try

    End Sub
#End Region     'Constructors


#Region "Methods"
    ''' <summary>
    ''' When mvarId is -1 this runs query 2 with the four data fields and no id. Otherwise it runs
    ''' query 3 with p_id_rodzic plus the same four fields.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try

            If lvarDBHolder.IsOpen() Then
                Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

                Dim lvarSaveSqlRunner As clsSqlRunner

                If mvarId = -1 Then
                    'instantiate a Sql runner
                    lvarSaveSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_rodzic", 2, ErrorHandler)

                    With lvarSaveSqlRunner
                        'add the necessary parameters
                        .AddParameter("p_drut_id", CStr(mvarDrutId))
                        .AddParameter("p_drut_rodzic_id", CStr(mvarDrutRodzicId))
                        ' CStr turns the Boolean into the text "True" or "False", not 1 or 0, so
                        ' the query receives that text.
                        .AddParameter("p_wyzn_material_produkcyjny", CStr(mvarWyznMaterialProdukcyjny))
                        .AddParameter("p_waga", mvarWaga)

                        'execute the query
                        lvarOdbcReader = .ExecuteQuery

                    End With


                    ' The id column of the insert result is copied into mvarId, and the last row
                    ' wins. If no row comes back, mvarId stays -1 and the next Save inserts again.
                    If lvarOdbcReader.HasRows Then
                        'while
                        While lvarOdbcReader.Read
                            mvarId = lvarOdbcReader.Item("id")

                        End While

                    End If
                Else
                    'instantiate a Sql runner
                    lvarSaveSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_tracking", "cls_rodzic", 3, ErrorHandler)

                    With lvarSaveSqlRunner
                        'add the necessary parameters
                        .AddParameter("p_id_rodzic", mvarId)
                        .AddParameter("p_drut_id", CStr(mvarDrutId))
                        .AddParameter("p_drut_rodzic_id", CStr(mvarDrutRodzicId))
                        .AddParameter("p_wyzn_material_produkcyjny", CStr(mvarWyznMaterialProdukcyjny))
                        .AddParameter("p_waga", mvarWaga)

                        'execute the query
                        lvarOdbcReader = .ExecuteQuery

                    End With

                End If
                lvarOdbcReader.Close()

            End If

        Catch Ex As Exception
            ErrorHandler.AddError(New clsError(Ex.Message, clsApplicationConst.conErrorTypeError, Err))
            Dim lvarToRaise As New clsError(clsApplicationConst.conCantSaveRecord, clsApplicationConst.conErrorTypeError, Ex)
            Err.Clear()

            Throw lvarToRaise

        End Try

    End Sub

    ''' <summary>
    ''' Runs query 4 with the current mvarId but leaves all fields untouched. A Save after Delete
    ''' therefore still takes the update branch with the old id.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Try
            Dim lvarOdbcReader As Odbc.OdbcDataReader = Nothing

            If lvarDbHolder.IsOpen() Then
                Dim lvarSqlRunner As clsSqlRunner

                lvarSqlRunner = New clsSqlRunner(lvarDbHolder, "queries_tracking", "cls_rodzic", 4, ErrorHandler)

                With lvarSqlRunner
                    .AddParameter("p_id_rodzic", mvarId)
                    lvarOdbcReader = .ExecuteQuery

                End With
                lvarOdbcReader.Close()

            End If

        Catch ex As Exception
            ErrorHandler.AddError(New clsError(ex.Message, clsApplicationConst.conErrorTypeError, Err))
            Dim lvarToRaise As New clsError(clsApplicationConst.conCantReadRecord, clsApplicationConst.conErrorTypeError, ex)
            Err.Clear()

            Throw lvarToRaise

        End Try

    End Sub

#End Region      'Methods


End Class
