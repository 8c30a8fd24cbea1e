' Represents one row of the cls_swiadectwo_sklad_chemiczny query group as an object with a string
' Id, the integers SwiadectwoId and PierwiastekId, and a text Wartosc. The loading constructor
' fills the fields from query 1 by Id. Save writes them through query 2 or query 3, and Delete
' runs query 4. Each of these hands a clsSqlRunner the open clsDataBase and the caller's error
' handler. An Id of -1 marks an object not yet stored, and Save replaces it with the id that query
' 2 returns, so the next Save takes the query 3 path.
Imports BasicClasses
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class clsSwiadectwoSkladChemiczny
    ''' <summary>
    ''' Kept as text, but Save compares it with -1 as a number, so it has to hold a numeric value
    ''' such as "-1" or "17".
    ''' </summary>
    Private mvarId As String
    Private mvarSwiadectwoId As Integer
    Private mvarPierwiastekId As Integer
    Private mvarWartosc As String

    Public Property Id As String
        Get
            Return mvarId
        End Get
        Set(ByVal value As String)
            mvarId = value
        End Set
    End Property
    Public Property SwiadectwoId As Integer
        Get
            Return mvarSwiadectwoId
        End Get
        Set(ByVal value As Integer)
            mvarSwiadectwoId = value
        End Set
    End Property
    Public Property PierwiastekId As Integer
        Get
            Return mvarPierwiastekId
        End Get
        Set(ByVal value As Integer)
            mvarPierwiastekId = value
        End Set
    End Property
    Public Property Wartosc As String
        Get
            Return mvarWartosc
        End Get
        Set(ByVal value As String)
            mvarWartosc = value
        End Set
    End Property


    ''' <summary>
    ''' Builds an unsaved entry. Assigning -1 to the string Id stores "-1" and assigning 0 to
    ''' Wartosc stores "0", so a first Save takes the query 2 path.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarSwiadectwoId = -1
        mvarPierwiastekId = -1
        mvarWartosc = 0

    End Sub
    ''' <summary>
    ''' Wartosc arrives as a Double and is stored as text in the current culture's format, e.g. 0.25
    ''' becomes "0.25", or "0,25" where the comma is the decimal separator.
    ''' </summary>
    Public Sub New(ByVal Id As String,
                   ByVal SwiadectwoId As Integer,
                   ByVal PierwiastekId As Integer,
                   ByVal Wartosc As Double,
                   ByVal Wytrzymalosc As Double,
                   ByVal Procent As Double)
        mvarId = Id
        mvarSwiadectwoId = SwiadectwoId
        mvarPierwiastekId = PierwiastekId
        mvarWartosc = Wartosc

    End Sub
    ''' <summary>
    ''' Only Id is set for certain. If the connection is closed or query 1 returns no rows, the
    ''' other fields keep their type defaults (0 for the integers, Nothing for Wartosc) rather than
    ''' the -1 markers of the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        If lvarDbHolder.IsOpen Then
            Dim LvarRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_swiadectwo_sklad_chemiczny", 1, ErrorHandler)
            With LvarRunner
                .AddParameter("p_id_swiadectwo_sklad_chemiczny", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                ' Every row read overwrites the fields, so if several rows come back the last one
                ' wins.
                While lvarReader.Read()
                    ' A NULL column becomes -1, or an empty Wartosc below. Any other value is
                    ' converted implicitly from the reader's Object to the field's type.
                    mvarSwiadectwoId = IIf(IsDBNull(lvarReader("swiadectwo_id")), -1, lvarReader("swiadectwo_id"))
                    mvarPierwiastekId = IIf(IsDBNull(lvarReader("pierwiastek_id")), -1, lvarReader("pierwiastek_id"))
                    mvarWartosc = IIf(IsDBNull(lvarReader("wartosc")), String.Empty, lvarReader("wartosc"))
                End While
            End If
            ' Reached only when a reader was actually obtained on the open-connection path.
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing at all when the connection is closed, and the Id stays as it was.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDBHolder.IsOpen Then
            ' The string Id is converted to a number for this comparison, so "-1" selects query 2
            ' and any other numeric Id selects query 3.
            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_swiadectwo_sklad_chemiczny", 2, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_swiadectwo_id", mvarSwiadectwoId)
                    .AddParameter("p_pierwiastek_id", mvarPierwiastekId)
                    .AddParameter("p_wartosc", mvarWartosc)
                    lvarReader = .ExecuteQuery()
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()

                        ' Storing the returned id makes later Save and Delete calls address the
                        ' stored row. If no row comes back, Id stays "-1" and the next Save runs
                        ' query 2 again.
                        mvarId = lvarReader("id")

                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_swiadectwo_sklad_chemiczny", 3, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_id_swiadectwo_sklad_chemiczny", mvarId)
                    .AddParameter("p_swiadectwo_id", mvarSwiadectwoId)
                    .AddParameter("p_pierwiastek_id", mvarPierwiastekId)
                    .AddParameter("p_wartosc", mvarWartosc)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Runs query 4 with the current Id and leaves every field, Id included, unchanged, so a later
    ''' Save would take the query 3 path with that same Id.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_swiadectwo_sklad_chemiczny", 4, ErrorHandler)
            With lvarRunner
                .AddParameter("p_id_swiadectwo_sklad_chemiczny", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If
    End Sub


End Class
