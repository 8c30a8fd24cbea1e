''' <summary>
''' Maps one record between memory and the database with the same pattern as clsMaterial, using the
''' key pair "queries_oem"/"cls_oferta": index 1 loads by id, 2 inserts, 3 updates, 4 deletes, and
''' indexes 5 and 6 return related rows for a given id as DataTables. Id -1 means unsaved; Save then
''' inserts and keeps the returned id, otherwise it updates. Integer id fields use -1 where a value
''' is absent, both in the parameterless constructor and when a loaded column is NULL. Every
''' database call is skipped when the passed clsDataBase reports it is not open.
''' </summary>
Public Class clsOferta
  Private mvarId As Integer
  Private mvarNumer As String
  Private mvarDataOferty As Date
  Private mvarDataWaznosci As Date
  Private mvarPracownikId As Integer
  Private mvarKlientId As Integer
  Private mvarStatusOfertyId As Integer
  Private mvarSposobWysylkiOfertyId As Integer
  Private mvarUwagi As String
  Private mvarEmailId As Integer 'null
  Private mvarOpisZakonczenia As String
  Private mvarCzasRealizacji As String
  Private mvarZlecenieId As Integer

  Public Property [ID] As Integer
    Get
      [ID] = mvarId
    End Get
    Set
      mvarId = Value
    End Set
  End Property

  Public Property Numer As String
    Get
      Numer = mvarNumer
    End Get
    Set
      mvarNumer = Value
    End Set
  End Property

  Public Property DataOferty As Date
    Get
      DataOferty = mvarDataOferty
    End Get
    Set
      mvarDataOferty = Value
    End Set
  End Property

  Public Property DataWaznosci As Date
    Get
      DataWaznosci = mvarDataWaznosci
    End Get
    Set
      mvarDataWaznosci = Value
    End Set
  End Property

  Public Property PracownikId As Integer
    Get
      PracownikId = mvarPracownikId
    End Get
    Set
      mvarPracownikId = Value
    End Set
  End Property

  ''' <summary>
  ''' Declared between the other properties but set, loaded and saved exactly like the other ids,
  ''' with -1 as its absent value.
  ''' </summary>
  Private mvarPotwierdzenieId As Integer

  Public Property PotwierdzenieId As Integer
    Get
      Return mvarPotwierdzenieId
    End Get
    Set(value As Integer)
      mvarPotwierdzenieId = value
    End Set
  End Property


  Public Property KlientId As Integer
    Get
      KlientId = mvarKlientId
    End Get
    Set
      mvarKlientId = Value
    End Set
  End Property

  Public Property StatusOfertyId As Integer
    Get
      StatusOfertyId = mvarStatusOfertyId
    End Get
    Set
      mvarStatusOfertyId = Value
    End Set
  End Property

  Public Property SposobWysylkiOfertyId As Integer
    Get
      SposobWysylkiOfertyId = mvarSposobWysylkiOfertyId
    End Get
    Set
      mvarSposobWysylkiOfertyId = Value
    End Set
  End Property

  Public Property Uwagi As String
    Get
      Uwagi = mvarUwagi
    End Get
    Set
      mvarUwagi = Value
    End Set
  End Property

  Public Property EmailId As Integer
    Get
      EmailId = mvarEmailId
    End Get
    Set
      mvarEmailId = Value
    End Set
  End Property

  Public Property OpisZakonczenia As String
    Get
      OpisZakonczenia = mvarOpisZakonczenia
    End Get
    Set
      mvarOpisZakonczenia = Value
    End Set
  End Property

  Public Property CzasRealizacji As String
    Get
      CzasRealizacji = mvarCzasRealizacji
    End Get
    Set
      mvarCzasRealizacji = Value
    End Set
  End Property

  Public Property ZlecenieId As Integer
    Get
      ZlecenieId = mvarZlecenieId
    End Get
    Set
      mvarZlecenieId = Value
    End Set
  End Property

  '<summary>
  'Purpose:   void constructor.
  '</summary>
  Public Sub New()

    ' -1 here is what Save checks to choose the insert query.
    mvarId = -1
    mvarNumer = String.Empty ' pozniej generowany
    ' Nothing leaves both dates at Date.MinValue until they are set.
    mvarDataOferty = Nothing
    mvarDataWaznosci = Nothing
    mvarPracownikId = -1
    mvarKlientId = -1
    mvarStatusOfertyId = -1
    mvarPotwierdzenieId = -1
    mvarSposobWysylkiOfertyId = -1
    mvarUwagi = String.Empty
    mvarEmailId = -1
    mvarOpisZakonczenia = String.Empty
    ' CzasRealizacji alone among the text fields starts as Nothing rather than an empty string,
    ' and Save passes it on as is.
    mvarCzasRealizacji = Nothing
    mvarZlecenieId = -1

  End Sub

  '<summary>
  'Purpose:   Constructor for clsOferta.
  '</summary>
  Public Sub New(ID As Integer, lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)

    Dim objSqlRunner As BasicClasses.clsSqlRunner

    Dim objReader As Odbc.OdbcDataReader


    ' Id is assigned before the open check, so a closed database yields an object with this Id and
    ' all other fields at type defaults: 0 for ids, Nothing for strings, Date.MinValue for dates.
    mvarId = ID

    objReader = Nothing

    If (lvarDbHolder.IsOpen()) Then

      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_oferta", 1, ErrorHandler)

      With objSqlRunner
        .AddParameter("p_id_oferty", mvarId)

        objReader = .ExecuteQuery()
      End With

      If (objReader.HasRows) Then

        ' Each row overwrites every field, so only the last row read counts; with no rows the type
        ' defaults remain.
        While (objReader.Read())

          ' NULL text becomes an empty string for numer and uwagi but Nothing for opis_zakonczenia
          ' and czas_realizacji; NULL ids become -1 and NULL dates Date.MinValue.
          mvarNumer = IIf(IsDBNull(objReader("numer")), "", objReader("numer"))
          mvarDataOferty = IIf(IsDBNull(objReader("data_oferty")), Nothing, objReader("data_oferty"))
          mvarDataWaznosci = IIf(IsDBNull(objReader("data_waznosci")), Nothing, objReader("data_waznosci"))
          mvarPracownikId = IIf(IsDBNull(objReader("pracownik_id")), -1, objReader("pracownik_id"))
          mvarKlientId = IIf(IsDBNull(objReader("klient_id")), -1, objReader("klient_id"))
          mvarStatusOfertyId = IIf(IsDBNull(objReader("status_oferty_id")), -1, objReader("status_oferty_id"))
          mvarPotwierdzenieId = IIf(IsDBNull(objReader("potwierdzenie_id")), -1, objReader("potwierdzenie_id"))
          mvarSposobWysylkiOfertyId = IIf(IsDBNull(objReader("sposob_wysylki_oferty_id")), -1, objReader("sposob_wysylki_oferty_id"))
          mvarUwagi = IIf(IsDBNull(objReader("uwagi")), "", objReader("uwagi"))
          mvarEmailId = IIf(IsDBNull(objReader("email_id")), -1, objReader("email_id"))
          mvarOpisZakonczenia = IIf(IsDBNull(objReader("opis_zakonczenia")), Nothing, objReader("opis_zakonczenia"))
          mvarZlecenieId = IIf(IsDBNull(objReader("zlecenie_id")), -1, objReader("zlecenie_id"))
          mvarCzasRealizacji = IIf(IsDBNull(objReader("czas_realizacji")), Nothing, objReader("czas_realizacji"))

        End While

      End If
      objReader.Close()

    End If

  End Sub

  '<summary>
  'Purpose:   Saves oferta to data base. Updates or inserts.
  '</summary>
  Public Sub Save(lvarDBHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)

    Dim objSqlRunner As BasicClasses.clsSqlRunner

    Dim objReader As Odbc.OdbcDataReader

    objReader = Nothing

    ' A closed database makes Save do nothing, and Id stays -1 for a new object.
    If (lvarDBHolder.IsOpen()) Then

      If (mvarId = -1) Then
        'insert
        objSqlRunner = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_oferta", 2, ErrorHandler)

        With objSqlRunner
          ' Numer goes out as stored, an empty string unless it was assigned; nothing in this
          ' class produces it.
          .AddParameter("p_data_oferty", mvarDataOferty)
          .AddParameter("p_data_waznosci", mvarDataWaznosci)
          .AddParameter("p_pracownik_id", mvarPracownikId)
          .AddParameter("p_klient_id", mvarKlientId)
          .AddParameter("p_status_oferty_id", mvarStatusOfertyId)
          .AddParameter("p_potwierdzenie_id", mvarPotwierdzenieId)
          .AddParameter("p_sposob_wysylki_oferty_id", mvarSposobWysylkiOfertyId)
          .AddParameter("p_uwagi", mvarUwagi)
          .AddParameter("p_numer", mvarNumer)
          .AddParameter("p_email_id", mvarEmailId)
          .AddParameter("p_opis_zakonczenia", mvarOpisZakonczenia)
          .AddParameter("p_zlecenie_id", mvarZlecenieId)
          .AddParameter("p_czas_realizacji", mvarCzasRealizacji)

          objReader = .ExecuteQuery()
        End With

        ' Without a returned row Id stays -1, so the next Save inserts again.
        If (objReader.HasRows) Then

          While objReader.Read()
            ' The returned "id" becomes the object's Id, so saving the same instance again runs
            ' the update query.
            mvarId = objReader("id")
          End While

        End If

      Else
        'update
        objSqlRunner = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_oferta", 3, ErrorHandler)

        With objSqlRunner
          ' The update is keyed on Id and resends all fields; its result rows are not read.
          .AddParameter("p_id_oferty", mvarId)
          .AddParameter("p_data_oferty", mvarDataOferty)
          .AddParameter("p_data_waznosci", mvarDataWaznosci)
          .AddParameter("p_pracownik_id", mvarPracownikId)
          .AddParameter("p_klient_id", mvarKlientId)
          .AddParameter("p_status_oferty_id", mvarStatusOfertyId)
          .AddParameter("p_potwierdzenie_id", mvarPotwierdzenieId)
          .AddParameter("p_sposob_wysylki_oferty_id", mvarSposobWysylkiOfertyId)
          .AddParameter("p_uwagi", mvarUwagi)
          .AddParameter("p_numer", mvarNumer)
          .AddParameter("p_email_id", mvarEmailId)
          .AddParameter("p_opis_zakonczenia", mvarOpisZakonczenia)
          .AddParameter("p_zlecenie_id", mvarZlecenieId)
          .AddParameter("p_czas_realizacji", mvarCzasRealizacji)

          objReader = .ExecuteQuery()
        End With
      End If
      objReader.Close()

    End If

  End Sub


  ''' <summary>
  ''' Deletes by the current Id with the index 4 query; the in-memory fields, Id included, stay
  ''' unchanged.
  ''' </summary>
  Public Sub Delete(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)

    Dim objSqlRunner As BasicClasses.clsSqlRunner
    Dim objReader As Odbc.OdbcDataReader


    objReader = Nothing

    If (lvarDbHolder.IsOpen()) Then


      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_oferta", 4, ErrorHandler)

      With objSqlRunner

        .AddParameter("p_id_oferty", mvarId)

        objReader = .ExecuteQuery()
      End With
      objReader.Close()

    End If

  End Sub

  ''' <summary>
  ''' Shared: returns the rows of the index 5 query for the given IdOferty, or Nothing when the
  ''' database is closed or no row matches; no instance state is used.
  ''' </summary>
  Public Shared Function PobierzWszystkiePozycje(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler, ByVal IdOferty As Integer) As DataTable

    Dim objSqlRunner As BasicClasses.clsSqlRunner
    Dim objReader As Odbc.OdbcDataReader


    objReader = Nothing

    If (lvarDbHolder.IsOpen()) Then

      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_oferta", 5, ErrorHandler)

      With objSqlRunner
        .AddParameter("p_id_oferty", IdOferty)

        objReader = .ExecuteQuery()
      End With

      If (objReader.HasRows) Then

        PobierzWszystkiePozycje = New DataTable()
        ' DataTable.Load reads the reader to its end, and the reader is closed right after.
        PobierzWszystkiePozycje.Load(objReader)

      End If
      objReader.Close()

    End If

  End Function

  ''' <summary>
  ''' Works like PobierzWszystkiePozycje but with query index 6 and its own DataTable; a closed
  ''' database or an empty result likewise gives Nothing.
  ''' </summary>
  Public Shared Function PobierzWszystkieWysylki(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler, ByVal IdOferty As Integer) As DataTable

    Dim objSqlRunner As BasicClasses.clsSqlRunner
    Dim objReader As Odbc.OdbcDataReader


    objReader = Nothing

    If (lvarDbHolder.IsOpen()) Then

      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_oferta", 6, ErrorHandler)

      With objSqlRunner
        .AddParameter("p_id_oferty", IdOferty)

        objReader = .ExecuteQuery()
      End With

      ' The table is only created when rows exist, so callers must handle a Nothing result.
      If (objReader.HasRows) Then

        PobierzWszystkieWysylki = New DataTable()
        PobierzWszystkieWysylki.Load(objReader)

      End If
      objReader.Close()

    End If

  End Function

End Class
