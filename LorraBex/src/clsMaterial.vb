''' <summary>
''' Maps one material record between the database and memory through a BasicClasses.clsSqlRunner
''' built from the key pair "queries_oem"/"cls_material" plus an index: 1 loads by id, 2 inserts, 3
''' updates, 4 deletes and 5 lists all rows as a DataTable. An Id of -1 marks an unsaved object: the
''' parameterless constructor sets it, and Save tests it to choose insert or update, then keeps the
''' id the insert returns. Each database method first checks IsOpen on the passed clsDataBase and
''' does nothing when it is closed. Measurements, quantity and price are kept as strings throughout.
''' </summary>
Public Class clsMaterial
  Private mvarId As Integer
  Private mvarGatunekId As Integer
  Private mvarDostawcaId As String
  Private mvarDataUtworzenia As Date
  Private mvarWymiar As String
  Private mvarWytop As String
  Private mvarWytrzymalosc As String
  Private mvarWydluzenie As String
  ''' <summary>
  ''' Quantity and price, like the measurement fields, are strings; nothing in this class parses
  ''' them, so the text reaches the query parameters exactly as stored.
  ''' </summary>
  Private mvarIlosc As String
  Private mvarCena As String
  Private mvarWalutaId As String

  Public Property Id As Integer
    Get
      Id = mvarId
    End Get
    Set
      mvarId = Value
    End Set
  End Property

  Public Property GatunkeId As Integer
    Get
      GatunkeId = mvarGatunekId
    End Get
    Set
      mvarGatunekId = Value
    End Set
  End Property

  Public Property DostawcaId As String
    Get
      DostawcaId = mvarDostawcaId
    End Get
    Set
      mvarDostawcaId = Value
    End Set
  End Property

  Public Property DataUtworzenia As Date
    Get
      DataUtworzenia = mvarDataUtworzenia
    End Get
    Set
      mvarDataUtworzenia = Value
    End Set
  End Property

  Public Property Wymiar As String
    Get
      Wymiar = mvarWymiar
    End Get
    Set
      mvarWymiar = Value

    End Set
  End Property

  Public Property Wytop As String
    Get
      Wytop = mvarWytop
    End Get
    Set
      mvarWytop = Value

    End Set
  End Property

  Public Property Wytrzymalosc As String
    Get
      Wytrzymalosc = mvarWytrzymalosc
    End Get
    Set
      mvarWytrzymalosc = Value

    End Set
  End Property

  Public Property Wydluzenie As String
    Get
      Wydluzenie = mvarWydluzenie
    End Get
    Set
      mvarWydluzenie = Value

    End Set
  End Property

  Public Property Ilosc As String
    Get
      Ilosc = mvarIlosc
    End Get
    Set
      mvarIlosc = Value

    End Set
  End Property

  Public Property Cena As String
    Get
      Cena = mvarCena
    End Get
    Set
      mvarCena = Value

    End Set
  End Property

  Public Property WalutaId As String
    Get
      WalutaId = mvarWalutaId
    End Get
    Set
      mvarWalutaId = Value

    End Set
  End Property

  '<summary>
  'Purpose:   void constructor.
  '</summary>
  Public Sub New()
    ' -1 is the unsaved marker that Save tests to pick the insert query.
    mvarId = -1
    mvarGatunekId = -1
    ' Supplier and currency ids default to the literal text "null", the same text the loading
    ' constructor stores for a NULL column, so both paths give one value.
    mvarDostawcaId = "null"
    mvarDataUtworzenia = Today.Date
    mvarWymiar = "0.0"
    mvarWytop = String.Empty
    mvarWytrzymalosc = "0.0"
    mvarWydluzenie = "0.0"
    mvarIlosc = "0.0"
    mvarCena = "0.0"
    mvarWalutaId = "null"
  End Sub

  ''' <summary>
  ''' Builds an object from ready values without touching the database; passing -1 as Id makes a
  ''' later Save insert rather than update.
  ''' </summary>
  Public Sub New(Id As Integer, GatunekId As Integer, DostawcaId As String, _
                 DataUtworzenia As Date, Wymiar As String, Wytop As String, _
                 Wytrzymalosc As String, Wydluzenie As String, _
                 Ilosc As String, Cena As String, WalutaId As String)

    mvarId = Id
    mvarGatunekId = GatunekId
    mvarDostawcaId = DostawcaId
    mvarDataUtworzenia = DataUtworzenia
    mvarWymiar = Wymiar
    mvarWytop = Wytop
    mvarWytrzymalosc = Wytrzymalosc
    mvarWydluzenie = Wydluzenie
    mvarIlosc = Ilosc
    mvarCena = Cena
    mvarWalutaId = WalutaId
  End Sub

  '<summary>
  'Purpose:   Constructor for clsMaterial.
  '</summary>
  Public Sub New(ID As Integer, lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
    Dim objSqlRunner As BasicClasses.clsSqlRunner

    Dim objReader As Odbc.OdbcDataReader


    ' Id is set before the open check, so with a closed database the object keeps this Id while
    ' every other field stays at its type default (0, Nothing or Date.MinValue).
    mvarId = ID

    objReader = Nothing

    If (lvarDbHolder.IsOpen()) Then

      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_material", 1, ErrorHandler)

      With objSqlRunner
        .AddParameter("p_id_material", mvarId)

        objReader = .ExecuteQuery()
      End With

      ' If the query returns no row, the fields likewise stay at their type defaults, not at the
      ' parameterless constructor's values.
      If (objReader.HasRows) Then

        ' Each row overwrites all fields, so with more than one row the last one read wins.
        While (objReader.Read())

          ' IIf turns a DBNull column into a substitute: -1 for the integer id, the text "null"
          ' for supplier and currency, an empty string for Wytop.
          mvarGatunekId = IIf(IsDBNull(objReader("gatunek_id")), -1, objReader("gatunek_id"))
          mvarDostawcaId = IIf(IsDBNull(objReader("dostawca_id")), "null", objReader("dostawca_id"))
          ' Nothing assigned to a Date gives Date.MinValue, so a NULL creation date reads back as
          ' that value.
          mvarDataUtworzenia = IIf(IsDBNull(objReader("data_utworzenia")), Nothing, objReader("data_utworzenia"))
          ' Assigning the Integer -1 to a String field converts it, so a NULL dimension, strength,
          ' elongation, quantity or price becomes the text "-1".
          mvarWymiar = IIf(IsDBNull(objReader("wymiar")), -1, objReader("wymiar"))
          mvarWytop = IIf(IsDBNull(objReader("wytop")), String.Empty, objReader("wytop"))
          mvarWytrzymalosc = IIf(IsDBNull(objReader("wytrzymalosc")), -1, objReader("wytrzymalosc"))
          mvarWydluzenie = IIf(IsDBNull(objReader("wydluzenie")), -1, objReader("wydluzenie"))
          mvarIlosc = IIf(IsDBNull(objReader("ilosc")), -1, objReader("ilosc"))
          mvarCena = IIf(IsDBNull(objReader("cena")), -1, objReader("cena"))
          mvarWalutaId = IIf(IsDBNull(objReader("waluta_id")), "null", objReader("waluta_id"))
        End While

      End If
      objReader.Close()

    End If

  End Sub

  '<summary>
  'Purpose:   Saves material to data base. Updates or inserts.
  '</summary>
  Public Sub Save(lvarDBHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)

    Dim objSqlRunner As BasicClasses.clsSqlRunner

    Dim objReader As Odbc.OdbcDataReader

    objReader = Nothing

    ' With a closed database Save returns without querying, leaving Id unchanged.
    If (lvarDBHolder.IsOpen()) Then

      If (mvarId = -1) Then
        'insert
        objSqlRunner = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_material", 2, ErrorHandler)

        With objSqlRunner
          ' The insert sends every field except Id, which comes back from the database below.
          .AddParameter("p_gatunek_id", mvarGatunekId)
          .AddParameter("p_dostawca_id", mvarDostawcaId)
          .AddParameter("p_data_utworzenia", mvarDataUtworzenia)
          .AddParameter("p_wymiar", mvarWymiar)
          .AddParameter("p_wytop", mvarWytop)
          .AddParameter("p_wytrzymalosc", mvarWytrzymalosc)
          .AddParameter("p_wydluzenie", mvarWydluzenie)
          .AddParameter("p_ilosc", mvarIlosc)
          .AddParameter("p_cena", mvarCena)
          .AddParameter("p_waluta_id", mvarWalutaId)
          objReader = .ExecuteQuery()
        End With

        ' Without a returned row Id stays -1, so the next Save inserts again.
        If (objReader.HasRows) Then

          While objReader.Read()
            ' The new record's "id" column is copied into the object, so a second Save on the same
            ' instance takes the update branch.
            mvarId = objReader("id")
          End While

        End If

      Else
        'update
        objSqlRunner = New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_material", 3, ErrorHandler)

        With objSqlRunner
          ' The update is keyed on the current Id and resends every field; any rows it returns are
          ' not read.
          .AddParameter("p_id_material", mvarId)
          .AddParameter("p_gatunek_id", mvarGatunekId)
          .AddParameter("p_dostawca_id", mvarDostawcaId)
          .AddParameter("p_data_utworzenia", mvarDataUtworzenia)
          .AddParameter("p_wymiar", mvarWymiar)
          .AddParameter("p_wytop", mvarWytop)
          .AddParameter("p_wytrzymalosc", mvarWytrzymalosc)
          .AddParameter("p_wydluzenie", mvarWydluzenie)
          .AddParameter("p_ilosc", mvarIlosc)
          .AddParameter("p_cena", mvarCena)
          .AddParameter("p_waluta_id", mvarWalutaId)

          objReader = .ExecuteQuery()
        End With
      End If
      objReader.Close()

    End If

  End Sub

  ''' <summary>
  ''' Runs the index 4 query with the current Id; the object's fields, Id included, are left as they
  ''' were.
  ''' </summary>
  Public Sub Delete(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)

    Dim objSqlRunner As BasicClasses.clsSqlRunner
    Dim objReader As Odbc.OdbcDataReader


    objReader = Nothing

    If (lvarDbHolder.IsOpen()) Then


      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_material", 4, ErrorHandler)

      With objSqlRunner

        .AddParameter("p_id_material", mvarId)

        objReader = .ExecuteQuery()
      End With
      objReader.Close()

    End If

  End Sub

  ''' <summary>
  ''' Shared lister needing no instance: it loads every row of the index 5 query into a new
  ''' DataTable, and returns Nothing when the database is closed or the result is empty.
  ''' </summary>
  Public Shared Function PobierzWszystkieGatunki(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler) As DataTable

    Dim objSqlRunner As BasicClasses.clsSqlRunner

    Dim objReader As Odbc.OdbcDataReader


    objReader = Nothing

    If (lvarDbHolder.IsOpen()) Then

      objSqlRunner = New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_material", 5, ErrorHandler)

      With objSqlRunner
        'nie ma parametrow

        objReader = .ExecuteQuery()
      End With

      If (objReader.HasRows) Then

        PobierzWszystkieGatunki = New DataTable
        PobierzWszystkieGatunki.Load(objReader)

      End If
      objReader.Close()

    End If

  End Function

  ''' <summary>
  ''' The object displays as its Wytop text, which is empty for an object made by the parameterless
  ''' constructor.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Wytop
  End Function
End Class
