''' <summary>
''' Holds one offer line item with an Id and an OfertaId link, together with the ids gatunek,
''' jednostka miary, pakowanie, waluta and magazyn and a set of descriptive values. It follows the
''' same load, save and delete pattern through clsSqlRunner queries 1 to 4 under the
''' cls_pozycje_oferty key, and adds a shared query 5 that returns rows as a DataTable. Ids and
''' Rabat use -1 to mean unset, text fields use the empty string and flags use False, and the
''' loading constructor maps NULL columns to these markers. Ilosc, Cena, the tolerances and the
''' strengths are kept as String and passed to the queries unchanged. Each database method does
''' nothing while the connection is closed.
''' </summary>
Public Class clsPozycjeOferty


	Private mvarId As Integer 'local copy
	Private mvarOfertaId As Integer 'local copy
	Private mvarNumerPozycji As String 'local copy
	Private mvarGatunekId As Integer 'local copy
	Private mvarWymiar As String 'local copy
	Private mvarTolDolna As String 'local copy
	Private mvarTolGorna As String 'local copy
	Private mvarWydluzenie As String 'local copy
	Private mvarWytrzymaloscMin As String 'local copy
	Private mvarIlosc As String 'local copy
	Private mvarJednostkaMiaryId As Integer 'local copy
	Private mvarUwagi As String 'local copy
	Private mvarStanZlecenia As String
	Private mvarCena As String
	''' <summary>
	''' Rabat is an Integer that, like the ids, uses -1 as its unset value.
	''' </summary>
	Private mvarRabat As Integer
	Private mvarWytrzymaloscMax As String
	Private mvarPakowanieId As Integer
	Private mvarCenaOpakowania As Boolean
	Private mvarWalutaId As Integer
	Private mvarPowierzonyMaterial As Boolean
	Private mvarMagazynId As Integer
	Private mvarSwiadectwo As Boolean

	Public Property Id() As Integer
		Get
			Id = mvarId
		End Get
		Set(ByVal value As Integer)
			mvarId = value
		End Set
	End Property

	Public Property OfertaId() As Integer
		Get
			OfertaId = mvarOfertaId
		End Get
		Set(ByVal value As Integer)
			mvarOfertaId = value
		End Set
	End Property

	Public Property NumerPozycji() As String
		Get
			NumerPozycji = mvarNumerPozycji
		End Get
		Set(ByVal value As String)
			mvarNumerPozycji = value
		End Set
	End Property

	Public Property GatunekId() As Integer
		Get
			GatunekId = mvarGatunekId
		End Get
		Set(ByVal value As Integer)
			mvarGatunekId = value
		End Set
	End Property

	Public Property Wymiar() As String
		Get
			Wymiar = mvarWymiar
		End Get
		Set(value As String)
			mvarWymiar = value
		End Set
	End Property


	Public Property TolDolna() As String
		Get
			TolDolna = mvarTolDolna
		End Get
		Set(value As String)
			mvarTolDolna = value
		End Set
	End Property

	Public Property TolGorna() As String
		Get
			TolGorna = mvarTolGorna
		End Get
		Set(value As String)
			mvarTolGorna = value
		End Set
	End Property

	Public Property Wydluzenie() As String
		Get
			Wydluzenie = mvarWydluzenie
		End Get
		Set(value As String)
			mvarWydluzenie = value
		End Set
	End Property

	Public Property WytrzymaloscMin() As String
		Get
			WytrzymaloscMin = mvarWytrzymaloscMin
		End Get
		Set(value As String)
			mvarWytrzymaloscMin = value
		End Set
	End Property

	Public Property Ilosc() As String
		Get
			Ilosc = mvarIlosc
		End Get
		Set(value As String)
			mvarIlosc = value
		End Set
	End Property

	Public Property JednostkaMiaryId() As Integer
		Get
			JednostkaMiaryId = mvarJednostkaMiaryId
		End Get
		Set(value As Integer)
			mvarJednostkaMiaryId = value
		End Set
	End Property

	Public Property Uwagi() As String
		Get
			Uwagi = mvarUwagi
		End Get
		Set(value As String)
			mvarUwagi = value
		End Set
	End Property

	Public Property Cena() As String
		Get
			Cena = mvarCena
		End Get
		Set(ByVal value As String)
			mvarCena = value
		End Set
	End Property

	Public Property Rabat() As Integer
		Get
			Rabat = mvarRabat
		End Get
		Set(ByVal value As Integer)
			mvarRabat = value
		End Set
	End Property

	Public Property WytrzymaloscMax() As String
		Get
			WytrzymaloscMax = mvarWytrzymaloscMax
		End Get
		Set(value As String)
			mvarWytrzymaloscMax = value
		End Set
	End Property

	''' <summary>
	''' PakowaniaId reads and writes mvarPakowanieId, which goes to and from the pakowanie_id column
	''' and the p_pakowanie_id parameter.
	''' </summary>
	Public Property PakowaniaId() As Integer
		Get
			PakowaniaId = mvarPakowanieId
		End Get
		Set(value As Integer)
			mvarPakowanieId = value
		End Set
	End Property

	Public Property CenaOpakowania() As Boolean
		Get
			CenaOpakowania = mvarCenaOpakowania
		End Get
		Set(value As Boolean)
			mvarCenaOpakowania = value
		End Set
	End Property

	Public Property WalutaId() As Integer
		Get
			WalutaId = mvarWalutaId
		End Get
		Set(value As Integer)
			mvarWalutaId = value
		End Set
	End Property

	Public Property PowierzonyMaterial() As Boolean
		Get
			PowierzonyMaterial = mvarPowierzonyMaterial
		End Get
		Set(value As Boolean)
			mvarPowierzonyMaterial = value
		End Set
	End Property

	Public Property Swiadectwo() As Boolean
		Get
			Swiadectwo = mvarSwiadectwo
		End Get
		Set(value As Boolean)
			mvarSwiadectwo = value
		End Set
	End Property


	Public Property MagazynId() As Integer
		Get
			MagazynId = mvarMagazynId
		End Get
		Set(value As Integer)
			mvarMagazynId = value
		End Set
	End Property

	''' <summary>
	''' Ids and Rabat start at -1, meaning unset. Id -1 makes Save insert.
	''' </summary>
	Public Sub New()
		mvarId = -1
		mvarOfertaId = -1

		mvarNumerPozycji = String.Empty
		mvarGatunekId = -1
		mvarWymiar = String.Empty
		mvarTolDolna = String.Empty
		mvarTolGorna = String.Empty
		mvarWydluzenie = String.Empty
		mvarWytrzymaloscMin = String.Empty
		mvarIlosc = String.Empty
		mvarJednostkaMiaryId = -1
		mvarUwagi = String.Empty
		mvarCena = String.Empty
		mvarRabat = -1
		mvarWytrzymaloscMax = String.Empty
		mvarPakowanieId = -1
		' The Boolean flags start False, the same value the loading constructor gives a NULL
		' column.
		mvarCenaOpakowania = False
		mvarWalutaId = -1
		mvarPowierzonyMaterial = False
		mvarSwiadectwo = False
		mvarMagazynId = -1

	End Sub


	'------------------------------------------------------------
	'Create from old Database
	'lvarDbHolder is connected and contain reference to connected database
	'------------------------------------------------------------
	Public Sub New(ID As Integer, lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
		' Only Id is set before the IsOpen check, and this constructor does not run the
		' parameterless one, so with a closed connection or no returned row the other fields keep
		' the language defaults 0, Nothing and False instead of -1 and the empty string.
		mvarId = ID
		Dim lvarOdbcDataReader As Odbc.OdbcDataReader = Nothing
		If lvarDbHolder.IsOpen Then
			Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pozycje_oferty", 1, ErrorHandler)
			With SqlRunner
				.AddParameter("p_id_pozycje_oferty", mvarId)
				lvarOdbcDataReader = .ExecuteQuery()
			End With
			If lvarOdbcDataReader.HasRows Then
				' Each row read overwrites every field, so when several rows come back the last
				' one decides the result.
				Do While lvarOdbcDataReader.Read
					mvarOfertaId = IIf(IsDBNull(lvarOdbcDataReader("oferta_id")), -1, lvarOdbcDataReader("oferta_id"))
					mvarNumerPozycji = IIf(IsDBNull(lvarOdbcDataReader("numer_pozycji")), String.Empty, lvarOdbcDataReader("numer_pozycji"))
					mvarGatunekId = IIf(IsDBNull(lvarOdbcDataReader("gatunek_id")), -1, lvarOdbcDataReader("gatunek_id"))
					mvarWymiar = IIf(IsDBNull(lvarOdbcDataReader("wymiar")), String.Empty, lvarOdbcDataReader("wymiar"))
					mvarTolDolna = IIf(IsDBNull(lvarOdbcDataReader("tol_dolna")), String.Empty, lvarOdbcDataReader("tol_dolna"))
					mvarTolGorna = IIf(IsDBNull(lvarOdbcDataReader("tol_gorna")), String.Empty, lvarOdbcDataReader("tol_gorna"))
					mvarWydluzenie = IIf(IsDBNull(lvarOdbcDataReader("wydluzenie")), String.Empty, lvarOdbcDataReader("wydluzenie"))
					mvarWytrzymaloscMin = IIf(IsDBNull(lvarOdbcDataReader("wytrzymalosc_min")), String.Empty, lvarOdbcDataReader("wytrzymalosc_min"))
					mvarIlosc = IIf(IsDBNull(lvarOdbcDataReader("ilosc")), String.Empty, lvarOdbcDataReader("ilosc"))
					mvarJednostkaMiaryId = IIf(IsDBNull(lvarOdbcDataReader("jednostka_miary_id")), -1, lvarOdbcDataReader("jednostka_miary_id"))
					mvarUwagi = IIf(IsDBNull(lvarOdbcDataReader("uwagi")), String.Empty, lvarOdbcDataReader("uwagi"))
					' A NULL cena reaches the String field through IIf as the Integer -1 and is
					' stored as the text "-1", while the parameterless constructor leaves Cena as
					' the empty string.
					mvarCena = IIf(IsDBNull(lvarOdbcDataReader("cena")), -1, lvarOdbcDataReader("cena"))
					mvarRabat = IIf(IsDBNull(lvarOdbcDataReader("Rabat")), -1, lvarOdbcDataReader("Rabat"))
					mvarWytrzymaloscMax = IIf(IsDBNull(lvarOdbcDataReader("wytrzymalosc_max")), String.Empty, lvarOdbcDataReader("wytrzymalosc_max"))
					mvarPakowanieId = IIf(IsDBNull(lvarOdbcDataReader("pakowanie_id")), -1, lvarOdbcDataReader("pakowanie_id"))
					' IIf returns an Object that is converted to Boolean when it is assigned, so a
					' NULL flag becomes False and any stored value is converted by the language
					' rules.
					mvarCenaOpakowania = IIf(IsDBNull(lvarOdbcDataReader("cena_opakowania")), False, lvarOdbcDataReader("cena_opakowania"))
					mvarWalutaId = IIf(IsDBNull(lvarOdbcDataReader("waluta_id")), -1, lvarOdbcDataReader("waluta_id"))
					mvarPowierzonyMaterial = IIf(IsDBNull(lvarOdbcDataReader("powierzony_material")), False, lvarOdbcDataReader("powierzony_material"))
					mvarMagazynId = IIf(IsDBNull(lvarOdbcDataReader("magazyn_id")), -1, lvarOdbcDataReader("magazyn_id"))
					mvarSwiadectwo = IIf(IsDBNull(lvarOdbcDataReader("swiadectwo")), False, lvarOdbcDataReader("swiadectwo"))

				Loop
			End If
			lvarOdbcDataReader.Close()
		End If
	End Sub


	Public Sub Save(lvarDBHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
		Dim lvarOdbcDataReader As Odbc.OdbcDataReader = Nothing

		If lvarDBHolder.IsOpen Then
			' An Id of -1, set by the parameterless constructor or assigned through the Id
			' property, chooses the insert with query 2; any other value updates with query 3.
			If mvarId = -1 Then
				Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_oferty", 2, ErrorHandler)
				With SqlRunner
					.AddParameter("p_oferta_id", mvarOfertaId)
					.AddParameter("p_numer_pozycji", mvarNumerPozycji)
					.AddParameter("p_gatunek_id", mvarGatunekId)
					.AddParameter("p_wymiar", mvarWymiar)
					.AddParameter("p_tol_dolna", mvarTolDolna)
					.AddParameter("p_tol_gorna", mvarTolGorna)
					.AddParameter("p_wydluzenie", mvarWydluzenie)
					.AddParameter("p_wytrzymalosc_min", mvarWytrzymaloscMin)
					.AddParameter("p_ilosc", mvarIlosc)
					.AddParameter("p_jednostka_miary_id", mvarJednostkaMiaryId)
					.AddParameter("p_uwagi", mvarUwagi)
					.AddParameter("p_cena", mvarCena)
					.AddParameter("p_rabat", mvarRabat)
					.AddParameter("p_wytrzymalosc_max", mvarWytrzymaloscMax)
					.AddParameter("p_pakowanie_id", mvarPakowanieId)
					.AddParameter("p_cena_opakowania", mvarCenaOpakowania)
					.AddParameter("p_waluta_id", mvarWalutaId)
					.AddParameter("p_powierzony_material", mvarPowierzonyMaterial)
					.AddParameter("p_magazyn_id", mvarMagazynId)
					.AddParameter("p_swiadectwo", mvarSwiadectwo)

					lvarOdbcDataReader = .ExecuteQuery()
				End With
				If lvarOdbcDataReader.HasRows Then
					Do While lvarOdbcDataReader.Read
						' The id read from the insert's result replaces -1, so the next Save on
						' this object updates the row instead of inserting it again; for example,
						' an insert that returns 57 makes the next Save run query 3 for row 57.
						mvarId = lvarOdbcDataReader("id")
					Loop
				End If
			Else
				' The update sends every parameter the insert sends, plus p_stan_zlecenia and
				' p_id_pozycje_oferty, which carries mvarId and names the row to change.
				Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_pozycje_oferty", 3, ErrorHandler)
				With SqlRunner
					.AddParameter("p_oferta_id", mvarOfertaId)
					.AddParameter("p_numer_pozycji", mvarNumerPozycji)
					.AddParameter("p_gatunek_id", mvarGatunekId)
					.AddParameter("p_wymiar", mvarWymiar)
					.AddParameter("p_tol_dolna", mvarTolDolna)
					.AddParameter("p_tol_gorna", mvarTolGorna)
					.AddParameter("p_wydluzenie", mvarWydluzenie)
					.AddParameter("p_wytrzymalosc_min", mvarWytrzymaloscMin)
					.AddParameter("p_ilosc", mvarIlosc)
					.AddParameter("p_jednostka_miary_id", mvarJednostkaMiaryId)
					.AddParameter("p_uwagi", mvarUwagi)
					.AddParameter("p_stan_zlecenia", mvarStanZlecenia)
					.AddParameter("p_cena", mvarCena)
					.AddParameter("p_rabat", mvarRabat)
					.AddParameter("p_wytrzymalosc_max", mvarWytrzymaloscMax)
					.AddParameter("p_pakowanie_id", mvarPakowanieId)
					.AddParameter("p_cena_opakowania", mvarCenaOpakowania)
					.AddParameter("p_id_pozycje_oferty", mvarId)
					.AddParameter("p_waluta_id", mvarWalutaId)
					.AddParameter("p_powierzony_material", mvarPowierzonyMaterial)
					.AddParameter("p_magazyn_id", mvarMagazynId)
					.AddParameter("p_swiadectwo", mvarSwiadectwo)

					lvarOdbcDataReader = .ExecuteQuery()
				End With
			End If
			' The reader is closed here in both branches, after the insert's id has been read.
			lvarOdbcDataReader.Close()
		End If
	End Sub

	''' <summary>
	''' Delete removes the row with query 4 but leaves mvarId as it was, so a Save on the same
	''' object afterwards takes the update branch with the deleted Id.
	''' </summary>
	Public Sub Delete(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
		Dim lvarOdbcDataReader As Odbc.OdbcDataReader = Nothing
		If lvarDbHolder.IsOpen Then
			Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pozycje_oferty", 4, ErrorHandler)
			With SqlRunner
				.AddParameter("p_id_pozycje_oferty", mvarId)
				lvarOdbcDataReader = .ExecuteQuery()
			End With
			lvarOdbcDataReader.Close()
		End If
	End Sub

	''' <summary>
	''' Shared, so no instance is needed: it runs query 5 and binds IdOferty under the parameter
	''' name p_id_pozycje_oferty, the same name the instance methods use for the item Id.
	''' </summary>
	Public Shared Function PobierzWszystkieSchematy(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler, IdOferty As Integer) As DataTable
		Dim lvarOdbcDataReader As Odbc.OdbcDataReader = Nothing
		If lvarDbHolder.IsOpen Then
			Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_pozycje_oferty", 5, ErrorHandler)
			With SqlRunner
				.AddParameter("p_id_pozycje_oferty", IdOferty)
				lvarOdbcDataReader = .ExecuteQuery()
			End With
			' The caller gets Nothing both when the connection is closed and when the query
			' returns no rows, so it must check for Nothing before using the table.
			If lvarOdbcDataReader.HasRows Then
				Dim dtReturn As New DataTable()
				' DataTable.Load reads the remaining rows from the reader and builds the table's
				' columns from the reader's schema.
				dtReturn.Load(lvarOdbcDataReader)
				Return dtReturn
			End If
			lvarOdbcDataReader.Close()
		End If
		Return Nothing
	End Function

End Class
