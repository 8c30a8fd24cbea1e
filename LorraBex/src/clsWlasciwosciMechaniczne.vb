' Represents one row of the cls_wlasciwosci_mechaniczne query group: a text Id, an integer
' SwiadectwoId and DrutId, and the three text values Sila, Wytrzymalosc and Procent. The loading
' constructor reads a row by Id with query 1. Save writes all five values through query 2, taking
' back a new id, or through query 3 with the existing Id, and Delete runs query 4 by Id. Values
' move between numbers and text in several places: the SwiadectwoId property exposes an Integer
' field as a string, and the detailed constructor turns Double arguments into text.
Imports BasicClasses
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class clsWlasciwosciMechaniczne
    Private mvarId As String
    ''' <summary>
    ''' Stored as an Integer even though its property is typed as String.
    ''' </summary>
    Private mvarSwiadectwoId As Integer
    Private mvarDrutId As Integer
    Private mvarSila As String
    Private mvarWytrzymalosc As String
    ''' <summary>
    ''' Sila, Wytrzymalosc and Procent are text fields. They start as "0" in the parameterless
    ''' constructor and become an empty string after a NULL database value.
    ''' </summary>
    Private mvarProcent As String

    Public Property Id As String
        Get
            Return mvarId
        End Get
        Set(ByVal value As String)
            mvarId = value
        End Set
    End Property
    ''' <summary>
    ''' The getter turns the Integer into text, e.g. 12 becomes "12". The setter converts the text
    ''' back to an Integer, so it expects a numeric string.
    ''' </summary>
    Public Property SwiadectwoId As String
        Get
            Return mvarSwiadectwoId
        End Get
        Set(ByVal value As String)
            mvarSwiadectwoId = value
        End Set
    End Property
    Public Property DrutId As Integer
        Get
            Return mvarDrutId
        End Get
        Set(ByVal value As Integer)
            mvarDrutId = value
        End Set
    End Property
    Public Property Sila As String
        Get
            Return mvarSila
        End Get
        Set(ByVal value As String)
            mvarSila = value
        End Set
    End Property
    Public Property Wytrzymalosc As String
        Get
            Return mvarWytrzymalosc
        End Get
        Set(ByVal value As String)
            mvarWytrzymalosc = value
        End Set
    End Property
    Public Property Procent As String
        Get
            Return mvarProcent
        End Get
        Set(ByVal value As String)
            mvarProcent = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning numbers to the string fields stores "-1" in Id and "0" in Sila, Wytrzymalosc and
    ''' Procent. The "-1" Id makes the first Save use query 2.
    ''' </summary>
    Public Sub New()
        mvarId = -1
        mvarSwiadectwoId = -1
        mvarDrutId = -1
        mvarSila = 0
        mvarWytrzymalosc = 0
        mvarProcent = 0
    End Sub
    ''' <summary>
    ''' The Double arguments are stored as text in the current culture's format, e.g. Procent 12.5
    ''' becomes "12.5", or "12,5" where the comma is the decimal separator, and that text is what
    ''' Save later sends.
    ''' </summary>
    Public Sub New(ByVal Id As String,
                   ByVal SwiadectwoId As Integer,
                   ByVal DrutId As Integer,
                   ByVal Sila As Double,
                   ByVal Wytrzymalosc As Double,
                   ByVal Procent As Double)
        mvarId = Id
        mvarSwiadectwoId = SwiadectwoId
        mvarDrutId = DrutId
        mvarSila = Sila
        mvarWytrzymalosc = Wytrzymalosc
        mvarProcent = Procent
    End Sub
    ''' <summary>
    ''' Only Id is certain. When the connection is closed or no row is returned, SwiadectwoId and
    ''' DrutId stay 0 and the three text values stay Nothing.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        If lvarDbHolder.IsOpen Then
            Dim LvarRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_wlasciwosci_mechaniczne", 1, ErrorHandler)
            With LvarRunner
                .AddParameter("p_id_wlasciwosci_mechaniczne", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' IIf evaluates both branches. NULL ids become -1, and any other value is
                    ' converted implicitly to Integer.
                    mvarSwiadectwoId = IIf(IsDBNull(lvarReader("swiadectwo_id")), -1, lvarReader("swiadectwo_id"))
                    mvarDrutId = IIf(IsDBNull(lvarReader("drut_id")), -1, lvarReader("drut_id"))
                    ' A NULL measurement becomes an empty string, not the "0" of the parameterless
                    ' constructor. Other values are converted to text.
                    mvarSila = IIf(IsDBNull(lvarReader("sila")), String.Empty, lvarReader("sila"))
                    mvarWytrzymalosc = IIf(IsDBNull(lvarReader("wytrzymalosc")), String.Empty, lvarReader("wytrzymalosc"))
                    mvarProcent = IIf(IsDBNull(lvarReader("procent")), String.Empty, lvarReader("procent"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the connection is closed.
    ''' </summary>
    Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDBHolder.IsOpen Then
            ' The text Id is compared as a number: "-1" selects query 2, and any other numeric Id
            ' selects query 3.
            If mvarId = -1 Then
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_wlasciwosci_mechaniczne", 2, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_swiadectwo_id", mvarSwiadectwoId)
                    .AddParameter("p_drut_id", mvarDrutId)
                    .AddParameter("p_sila", mvarSila)
                    .AddParameter("p_wytrzymalosc", mvarWytrzymalosc)
                    .AddParameter("p_procent", mvarProcent)
                    lvarReader = .ExecuteQuery()
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()

                        ' Keeping the returned id sends later Save calls to query 3. If no row
                        ' comes back, Id stays "-1" and query 2 would run again.
                        mvarId = lvarReader("id")

                    End While
                End If
            Else
                lvarRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_wlasciwosci_mechaniczne", 3, ErrorHandler)
                With lvarRunner
                    .AddParameter("p_id_wlasciwosci_mechaniczne", mvarId)
                    .AddParameter("p_swiadectwo_id", mvarSwiadectwoId)
                    .AddParameter("p_drut_id", mvarDrutId)
                    .AddParameter("p_sila", mvarSila)
                    .AddParameter("p_wytrzymalosc", mvarWytrzymalosc)
                    .AddParameter("p_procent", mvarProcent)
                    lvarReader = .ExecuteQuery()
                End With
            End If
            lvarReader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Runs query 4 with the Id and leaves all fields on the object as they were.
    ''' </summary>
    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        Dim lvarRunner As clsSqlRunner
        If lvarDbHolder.IsOpen Then
            lvarRunner = New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_wlasciwosci_mechaniczne", 4, ErrorHandler)
            With lvarRunner
                .AddParameter("p_id_wlasciwosci_mechaniczne", mvarId)
                lvarReader = .ExecuteQuery()
            End With
            lvarReader.Close()
        End If
    End Sub



End Class
