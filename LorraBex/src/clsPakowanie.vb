' Holds a packing option with a name, price and weight, all kept as strings, and loads, inserts,
' updates, deletes and lists such options through clsSqlRunner when the clsDataBase holder is
' open. Id is a string too, yet Save compares it with -1 and relies on late conversion: the
' parameterless constructor stores "-1", which compares equal and triggers an insert whose
' returned id replaces it. PobierzWszystkieOpcje returns the listed options as a DataTable, and
' ToString shows the name.
#Region "Imports"

Imports System.Data.Odbc
Imports BasicClasses

#End Region

#Region "Class - Opcje Pakowania"

Public Class clsPakowanie

#Region "Properties"

    ''' <summary>
    ''' Stored as a string; numeric values assigned to it, such as -1 or the id returned by an
    ''' insert, are converted to their text form.
    ''' </summary>
    Private mvarId As String
    Public Property Id() As String
        Get
            Return mvarId
        End Get
        Set(ByVal value As String)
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

    Private mvarCena As String
    Public Property Cena() As String
        Get
            Return mvarCena
        End Get
        Set(ByVal value As String)
            mvarCena = value
        End Set
    End Property

    Private mvarWaga As String
    Public Property Waga() As String
        Get
            Return mvarWaga
        End Get
        Set(ByVal value As String)
            mvarWaga = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The -1 literals are converted to the string "-1". For Id, that value is what Save recognises
    ''' as new, while Cena and Waga simply start out as "-1".
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarNazwa = String.Empty
        mvarCena = -1
        mvarWaga = -1
    End Sub


    ''' <summary>
    ''' Cena and Waga arrive as Double and are converted to strings using the current culture, so
    ''' 12.5 is stored as "12,5" under a culture that uses a comma separator.
    ''' </summary>
    Public Sub New(ByVal Id As String, ByVal Nazwa As String, ByVal Cena As Double, ByVal Waga As Double)
        mvarId = Id
        mvarNazwa = Nazwa
        mvarCena = Cena
        mvarWaga = Waga

    End Sub

#End Region

#Region "CRUD"

    ''' <summary>
    ''' Loads by string id; if the holder is closed or nothing matches, Nazwa, Cena and Waga stay
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        mvarId = ID

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_pakowanie", 1, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_pakowanie", mvarId)
                lvarReader = .ExecuteQuery
            End With

            If lvarReader.HasRows Then
                While lvarReader.Read
                    mvarNazwa = IIf(IsDBNull(lvarReader.Item("nazwa")), String.Empty, lvarReader.Item("nazwa"))
                    ' A NULL price or weight becomes an empty string here, unlike the "-1" default
                    ' of the parameterless constructor.
                    mvarCena = IIf(IsDBNull(lvarReader.Item("cena")), String.Empty, lvarReader.Item("cena"))
                    mvarWaga = IIf(IsDBNull(lvarReader.Item("waga")), String.Empty, lvarReader.Item("waga"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDBHolder.IsOpen Then

            ' This compares a string with a number: "-1" equals -1, so a new object inserts, and
            ' any other numeric text updates.
            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                        "queries_oem", "cls_pakowanie", 2, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_nazwa", mvarNazwa)
                    .AddParameter("p_cena", mvarCena)
                    .AddParameter("p_waga", mvarWaga)
                    lvarReader = .ExecuteQuery
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, _
                "queries_oem", "cls_pakowanie", 3, ErrorHandler)

                With lvarRunner
                    .AddParameter("p_id_pakowanie", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    .AddParameter("p_cena", mvarCena)
                    .AddParameter("p_waga", mvarWaga)
                    lvarReader = .ExecuteQuery
                End With
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the row with this Id and leaves the object's fields untouched.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                 "queries_oem", "cls_pakowanie", 4, ErrorHandler)

            With lvarRunner
                .AddParameter("p_id_pakowanie", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub

#End Region

#Region "SharedFunctions"

    ''' <summary>
    ''' Returns Nothing, not an empty table, when the holder is closed or the query yields no rows.
    ''' </summary>
    Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable

        Dim lvarRunner As clsSqlRunner
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarTable As DataTable

        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, _
                "queries_oem", "cls_pakowanie", 5, ErrorHandler)

            With lvarRunner
                lvarReader = .ExecuteQuery
            End With

            If lvarReader.HasRows Then
                lvarTable = New DataTable()
                lvarTable.Load(lvarReader)
            End If
            lvarReader.Close()
        End If
        Return lvarTable
    End Function

    ''' <summary>
    ''' Displays the option by its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarNazwa
    End Function

#End Region

End Class

#End Region
