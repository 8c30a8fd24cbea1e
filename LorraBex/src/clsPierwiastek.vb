' Maps a record made of just an id and a name, with constructors for a new object, for given
' values and for loading by id, plus Save and Delete that go through clsSqlRunner. Every database
' step is skipped unless the clsDataBase holder is open. An Id of -1 means the record is not yet
' stored: Save then inserts the name and adopts the returned id, and otherwise it updates the row
' by id.
#Region "Imports"

Imports System.Data.Odbc
Imports BasicClasses

#End Region

#Region "Class - Pierwiastki"

Public Class clsPierwiastek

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

    Private mvarNazwa As String
    Public Property Nazwa() As String
        Get
            Return mvarNazwa
        End Get
        Set(ByVal value As String)
            mvarNazwa = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Id -1 makes the first Save an insert, and the empty name keeps the field from being Nothing.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarNazwa = String.Empty
    End Sub


    ''' <summary>
    ''' Sets only Id and name from the arguments; an Id other than -1 makes Save update.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal Nazwa As String, ByVal StopId As Integer)
        mvarId = Id
        mvarNazwa = Nazwa

    End Sub

#End Region

#Region "CRUD"

    ''' <summary>
    ''' If the holder is closed or no row matches, Nazwa stays Nothing while Id keeps the passed
    ''' value.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        mvarId = ID

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_pierwiastek", 1, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_pierwiastek", mvarId)
                lvarReader = .ExecuteQuery
            End With

            If lvarReader.HasRows Then
                While lvarReader.Read
                    ' NULL becomes String.Empty; if several rows come back, the last row's name
                    ' remains.
                    mvarNazwa = IIf(IsDBNull(lvarReader.Item("nazwa")), String.Empty, lvarReader.Item("nazwa"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then

            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                        "queries_oem", "cls_pierwiastek", 2, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
                ' The returned id replaces -1, so repeated Saves update the same row.
                If lvarReader.HasRows Then
                    While lvarReader.Read
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                "queries_oem", "cls_pierwiastek", 3, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_id_pierwiastek", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    lvarReader = .ExecuteQuery
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes by the current Id; the object is not reset, so Id still holds the removed row's key.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                 "queries_oem", "cls_pierwiastek", 4, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_pierwiastek", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

#End Region

End Class

#End Region
