' Represents one row of the cls_uwagi_oferty query group: an integer Id, an integer OfertaId and
' an Informacje text. The loading constructor reads OfertaId and Informacje for a given Id with
' query 1. Save chooses query 2 or query 3 depending on whether Id is -1, and Delete runs query 4
' by Id. All of them go through clsSqlRunner on an open clsDataBase with the caller's error
' handler. Query 2 returns the new id, so once it is stored the following Save calls take the
' query 3 path.
Imports BasicClasses
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class clsUwagiOferty
    Private mvarId As Integer
    Private mvarOfertaId As Integer
    ''' <summary>
    ''' Starts as an empty string in the parameterless constructor and becomes empty when the
    ''' database value is NULL. If the loading constructor finds no row, it stays Nothing.
    ''' </summary>
    Private mvarInformacje As String

    Public Property Id As Integer
        Get
            Return mvarId
        End Get
        Set(ByVal value As Integer)
            mvarId = value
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
    Public Property Informacje As String
        Get
            Return mvarInformacje
        End Get
        Set(ByVal value As String)
            mvarInformacje = value
        End Set
    End Property
    ''' <summary>
    ''' The -1 Id marks the object as unsaved for Save.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarOfertaId = -1
        mvarInformacje = String.Empty
    End Sub
    ''' <summary>
    ''' Values are stored without checks. An Id other than -1 makes Save go straight to query 3.
    ''' </summary>
    Public Sub New(ByVal Id As Integer,
                   ByVal OfertaId As Integer,
                   ByVal Informacje As String)
        mvarId = Id
        mvarOfertaId = OfertaId
        mvarInformacje = Informacje

    End Sub
    ''' <summary>
    ''' When the connection is closed or no row is returned, OfertaId stays 0 and Informacje stays
    ''' Nothing; only Id holds the value passed in.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        If lvarDbHolder.IsOpen Then
            Dim LvarRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_uwagi_oferty", 1, ErrorHandler)
            With LvarRunner
                .AddParameter("p_id_uwagi_oferty", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' A NULL OfertaId becomes -1 and a NULL Informacje becomes an empty string.
                    ' Other values are converted implicitly from the reader's Object.
                    mvarOfertaId = IIf(IsDBNull(lvarReader("oferta_id")), -1, lvarReader("oferta_id"))
                    mvarInformacje = IIf(IsDBNull(lvarReader("informacje")), String.Empty, lvarReader("informacje"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Skipped entirely when the connection is closed.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDBHolder.IsOpen Then
            ' The -1 Id chooses query 2, which takes only the content fields. Any other Id goes to
            ' query 3 together with the content fields.
            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_uwagi_oferty", 2, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_informacje", mvarInformacje)
                    lvarReader = .ExecuteQuery()
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()

                        ' Example: query 2 returns 17, so Id becomes 17 and the next Save runs
                        ' query 3 with p_id_uwagi_oferty 17. If no row returns, Id stays -1.
                        mvarId = lvarReader("id")

                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_uwagi_oferty", 3, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_id_uwagi_oferty", mvarId)
                    .AddParameter("p_oferta_id", mvarOfertaId)
                    .AddParameter("p_informacje", mvarInformacje)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Runs query 4 with the Id and leaves the object's values unchanged.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_uwagi_oferty", 4, ErrorHandler)
            With lvarRunner
                .AddParameter("p_id_uwagi_oferty", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If
    End Sub



End Class
