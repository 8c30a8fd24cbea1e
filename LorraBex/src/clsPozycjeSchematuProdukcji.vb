' Holds one row identified by Id with WymiarWejsciowy, WymiarKoncowy, PracownikId, PakowanieId,
' Uwagi and GrupaMaszynyId, and moves it to and from the database through clsSqlRunner. An
' instance is built empty, built from values, or loaded by Id. Save then inserts or updates
' depending on whether Id is still -1, and Delete removes the row by Id. All database paths use
' the same query source names and differ only in the number passed to clsSqlRunner and the
' parameters added. No query runs when the connection does not report itself open.
Imports System.Data.Odbc
Imports BasicClasses

Public Class clsPozycjeSchematuProdukcji
  Private mvarId As Integer
  ''' <summary>
  ''' Kept as Integer even though its property is typed String; see SchematProdukcjiId.
  ''' </summary>
  Private mvarSchematProdukcjiId As Integer
  ''' <summary>
  ''' These fields are text so that the literal "null" can mark an unset value, and Save passes that
  ''' string, not a database null.
  ''' </summary>
  Private mvarWymiarWejsciowy As String
  Private mvarWymiarKoncowy As String
  Private mvarPracownikId As String
  Private mvarPakowanieId As String
  Private mvarUwagi As String
  Private mvarGrupaMaszynyId As String

  Public Property Id() As Integer
    Get
      Return mvarId
    End Get
    Set(ByVal value As Integer)
      mvarId = value
    End Set
  End Property

  Public Property WymiarWejsciowy() As String
    Get
      Return mvarWymiarWejsciowy
    End Get
    Set(ByVal value As String)
      mvarWymiarWejsciowy = value
    End Set
  End Property

  Public Property WymiarKoncowy() As String
    Get
      Return mvarWymiarKoncowy
    End Get
    Set(ByVal value As String)
      mvarWymiarKoncowy = value
    End Set
  End Property

  ''' <summary>
  ''' The String property wraps an Integer field, so VB converts each way: reading -1 gives "-1",
  ''' setting "12.6" stores 13, and setting non-numeric text throws InvalidCastException.
  ''' </summary>
  Public Property SchematProdukcjiId() As String
    Get
      Return mvarSchematProdukcjiId
    End Get
    Set(ByVal value As String)
      mvarSchematProdukcjiId = value
    End Set
  End Property

  Public Property PracownikId() As String
    Get
      Return mvarPracownikId
    End Get
    Set(ByVal value As String)
      mvarPracownikId = value
    End Set
  End Property

  Public Property PakowanieId() As String
    Get
      Return mvarPakowanieId
    End Get
    Set(ByVal value As String)
      mvarPakowanieId = value
    End Set
  End Property
  Public Property Uwagi As String
    Get
      Return mvarUwagi
    End Get
    Set(ByVal Value As String)
      mvarUwagi = Value
    End Set
  End Property
  Public Property GrupaMaszynyId() As String
    Get
      Return mvarGrupaMaszynyId
    End Get
    Set(ByVal value As String)
      mvarGrupaMaszynyId = value
    End Set
  End Property

  ''' <summary>
  ''' Unsaved state: Id -1 makes Save insert, the other ids and the dimensions hold the text "null",
  ''' and Uwagi starts empty rather than "null".
  ''' </summary>
  Public Sub New()
    mvarId = -1
    mvarSchematProdukcjiId = -1
    mvarWymiarWejsciowy = "null"
    mvarWymiarKoncowy = "null"
    mvarPracownikId = "null"
    mvarPakowanieId = "null"
    mvarUwagi = String.Empty
    mvarGrupaMaszynyId = "null"
  End Sub

  ''' <summary>
  ''' The numbers become text through VB conversion, so the dimensions follow the current culture's
  ''' number format.
  ''' </summary>
  Public Sub New(ByVal Id As Integer, ByVal SchematProdukcjiId As Integer, _
    ByVal WymiarWejsciowy As Double, ByVal WymiarKoncowy As Double, ByVal PracownikId As String, _
    ByVal PakowanieId As Integer, ByVal Uwagi As String, ByVal GrupaMaszynyId As Integer)

    mvarId = Id
    mvarSchematProdukcjiId = SchematProdukcjiId
    mvarWymiarWejsciowy = WymiarWejsciowy
    mvarWymiarKoncowy = WymiarKoncowy
    mvarPracownikId = PracownikId
    ' PakowanieId and GrupaMaszynyId arrive as Integer and are stored as their text, so 7 becomes
    ' "7".
    mvarPakowanieId = PakowanieId
    mvarUwagi = Uwagi
    mvarGrupaMaszynyId = GrupaMaszynyId
  End Sub

  ''' <summary>
  ''' Fields are filled only from returned rows. If the connection is not open or no row comes back,
  ''' only Id is set and the rest keep type defaults (0 and Nothing), not the -1 and "null" values
  ''' the parameterless constructor sets.
  ''' </summary>
  Public Sub New(ByVal ID As Integer, _
                 ByVal lvarDbHolder As clsDataBase, _
                 ByRef ErrorHandler As clsErrorHandler)

    mvarId = ID

    Dim lvarOdbcDataReader As OdbcDataReader = Nothing

    If lvarDbHolder.IsOpen Then
      Dim lvarSqlRunner As clsSqlRunner
      ' Query number 1 takes only the id parameter, and its reader is read below and then closed.
      lvarSqlRunner = New clsSqlRunner(lvarDbHolder, _
                        "queries_oem", "cls_pozycje_schematu_produkcji", 1, ErrorHandler)
      With lvarSqlRunner
        .AddParameter("p_id_pozycje_schematu_produkcji", mvarId)
        lvarOdbcDataReader = .ExecuteQuery()
      End With

      If lvarOdbcDataReader.HasRows Then
        ' If several rows come back, each one overwrites the fields, so the last row wins.
        Do While lvarOdbcDataReader.Read()
          ' Database nulls map to the same markers the empty constructor uses (-1, "null", empty
          ' Uwagi), so a loaded row with missing columns holds the same values as a new instance.
          mvarSchematProdukcjiId = IIf(IsDBNull(lvarOdbcDataReader.Item("schemat_produkcji_id")), -1, lvarOdbcDataReader.Item("schemat_produkcji_id"))
          mvarWymiarWejsciowy = IIf(IsDBNull(lvarOdbcDataReader.Item("wymiar_wejsciowy")), "null", lvarOdbcDataReader.Item("wymiar_wejsciowy"))
          mvarWymiarKoncowy = IIf(IsDBNull(lvarOdbcDataReader.Item("wymiar_koncowy")), "null", lvarOdbcDataReader.Item("wymiar_koncowy"))
          mvarPracownikId = IIf(IsDBNull(lvarOdbcDataReader.Item("pracownik_id")), "null", lvarOdbcDataReader.Item("pracownik_id"))
          mvarPakowanieId = IIf(IsDBNull(lvarOdbcDataReader.Item("pakowanie_id")), "null", lvarOdbcDataReader.Item("pakowanie_id"))
          mvarUwagi = IIf(IsDBNull(lvarOdbcDataReader.Item("uwagi")), String.Empty, lvarOdbcDataReader.Item("uwagi"))
          mvarGrupaMaszynyId = IIf(IsDBNull(lvarOdbcDataReader.Item("grupa_maszyny_id")), "null", lvarOdbcDataReader.Item("grupa_maszyny_id"))
        Loop
      End If
      lvarOdbcDataReader.Close()
    End If
  End Sub

  ''' <summary>
  ''' Id -1 means the row does not exist yet: query 2 inserts it and the id read back replaces -1,
  ''' so the next Save updates instead of inserting again. Any other Id runs query 3 with every
  ''' field.
  ''' </summary>
  Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
    Dim lvarOdbcDataReader As OdbcDataReader = Nothing

    If lvarDBHolder.IsOpen Then
      If mvarId = -1 Then
        Dim lvarSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_schematu_produkcji", 2, ErrorHandler)
        With lvarSqlRunner
          .AddParameter("p_schemat_produkcji_id", mvarSchematProdukcjiId)
          .AddParameter("p_pracownik_id", mvarPracownikId)
          .AddParameter("p_pakowania_id", mvarPakowanieId)
          .AddParameter("p_wymiar_wejsciowy", mvarWymiarWejsciowy)
          .AddParameter("p_wymiar_koncowy", mvarWymiarKoncowy)
          .AddParameter("p_uwagi", mvarUwagi)
          .AddParameter("p_grupa_maszyny_id", mvarGrupaMaszynyId)
          lvarOdbcDataReader = .ExecuteQuery()
        End With
        If lvarOdbcDataReader.HasRows Then
          Do While lvarOdbcDataReader.Read()
            ' If the insert returns no row, Id stays -1 and the next Save inserts again.
            mvarId = lvarOdbcDataReader.Item("id")
          Loop
        End If
      Else
        Dim lvarSqlRunner = New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_schematu_produkcji", 3, ErrorHandler)
        With lvarSqlRunner
          .AddParameter("p_id_pozycje_schematu_produkcji", mvarId)
          .AddParameter("p_schemat_produkcji_id", mvarSchematProdukcjiId)
          .AddParameter("p_wymiar_wejsciowy", mvarWymiarWejsciowy)
          .AddParameter("p_wymiar_koncowy", mvarWymiarKoncowy)
          .AddParameter("p_pracownik_id", mvarPracownikId)
          .AddParameter("p_pakowanie_id", mvarPakowanieId)
          .AddParameter("p_uwagi", mvarUwagi)
          .AddParameter("p_grupa_maszyny_id", mvarGrupaMaszynyId)
          lvarOdbcDataReader = .ExecuteQuery()
        End With
      End If
      ' One Close covers the reader from either the insert or the update branch.
      lvarOdbcDataReader.Close()
    End If
  End Sub

  ''' <summary>
  ''' Runs query 4 with only the Id. The fields, Id included, are left unchanged, so a later Save on
  ''' this object takes the update branch.
  ''' </summary>
  Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
    Dim lvarOdbcDataReader As OdbcDataReader = Nothing
    If lvarDbHolder.IsOpen Then
      Dim lvarSqlRunner As clsSqlRunner
      lvarSqlRunner = New clsSqlRunner(lvarDbHolder, _
       "queries_oem", "cls_pozycje_schematu_produkcji", 4, ErrorHandler)
      With lvarSqlRunner
        .AddParameter("p_id_pozycje_schematu_produkcji", mvarId)
        lvarOdbcDataReader = .ExecuteQuery()
      End With
      lvarOdbcDataReader.Close()
    End If
  End Sub
End Class
