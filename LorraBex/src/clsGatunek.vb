' Keeps one cls_gatunek row with an integer Id, the texts Nazwa, NazwaAng, NazwaNiem and
' NormaWykonania, and a StopId held as a string. It is built empty, from six given values, or
' loaded by id through query 1 of queries_oem. Save inserts with query 2 while Id is -1 and reads
' back the new id, and otherwise updates with query 3. Delete runs query 4, and the shared
' PobierzWszystkieGatunki returns query 5's rows. StopId uses the literal text "null" both as its
' default and in place of a DB null, and that text is what Save sends as p_stop_id.
Imports BasicClasses

Public Class clsGatunek
	Private mvarId As Integer
	Public Property Id() As Integer
		Get
			Return mvarId
		End Get
		Set(value As Integer)
			mvarId = value
		End Set
	End Property
	Private mvarNazwa As String
	Public Property Nazwa() As String
		Get
			Return mvarNazwa
		End Get
		Set(value As String)
			mvarNazwa = value
		End Set
	End Property

	Private mvarNazwaAng As String
	Public Property NazwaAng() As String
		Get
			Return mvarNazwaAng
		End Get
		Set(value As String)
			mvarNazwaAng = value
		End Set
	End Property

	Private mvarNazwaNiem As String
	Public Property NazwaNiem() As String
		Get
			Return mvarNazwaNiem
		End Get
		Set(value As String)
			mvarNazwaNiem = value
		End Set
	End Property

	Private mvarNormaWykonania As String
	Public Property NormaWykonania() As String
		Get
			Return mvarNormaWykonania
		End Get
		Set(value As String)
			mvarNormaWykonania = value
		End Set
	End Property

    Private mvarStopId As String
    Public Property StopId() As String
        Get
            Return mvarStopId
        End Get
        Set(value As String)
            mvarStopId = value
        End Set
    End Property

	''' <summary>
	''' Text fields start empty. StopId starts as the text "null", matching what the loading
	''' constructor stores for a null stop_id.
	''' </summary>
	Public Sub New()
		mvarId = -1
		mvarNazwa = String.Empty
        mvarNazwaAng = String.Empty
		mvarNazwaNiem = String.Empty
		mvarNormaWykonania = String.Empty
        mvarStopId = "null"
	End Sub

	Public Sub New(ByVal Id As Integer, ByVal Nazwa As String, ByVal NazwaAng As String, ByVal NazwaNiem As String, ByVal NormaWykonania As String, ByVal StopId As String)
		mvarId = Id
		mvarNazwa = Nazwa
		mvarNazwaAng = NazwaAng
		mvarNazwaNiem = NazwaNiem
		mvarNormaWykonania = NormaWykonania
        mvarStopId = StopId
	End Sub

	''' <summary>
	''' Only Id is set when the connection is closed or no row matches. All the text fields, StopId
	''' included, then remain Nothing.
	''' </summary>
	Public Sub New(ByVal ID As Integer, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

		mvarId = ID

		Dim ldtr As Odbc.OdbcDataReader = Nothing

		If lvarDbHolder.IsOpen Then

			Dim lvarSQLRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_gatunek", 1, ErrorHandler)

			With lvarSQLRunner
				.AddParameter("p_id_gatunek", mvarId)
				ldtr = .ExecuteQuery

			End With

			If ldtr.HasRows Then

				Do While ldtr.Read()

					' Each DB null name or norm becomes String.Empty. With several rows, the last
					' row read supplies every field.
					mvarNazwa = IIf(IsDBNull(ldtr.Item("nazwa")), String.Empty, ldtr.Item("nazwa"))
					mvarNazwaAng = IIf(IsDBNull(ldtr.Item("nazwa_ang")), String.Empty, ldtr.Item("nazwa_ang"))
					mvarNazwaNiem = IIf(IsDBNull(ldtr.Item("nazwa_niem")), String.Empty, ldtr.Item("nazwa_niem"))
					mvarNormaWykonania = IIf(IsDBNull(ldtr.Item("norma_wykonania")), String.Empty, ldtr.Item("norma_wykonania"))
                    ' IIf returns Object, so a non-null stop_id is converted to text when it is
                    ' stored in the String field.
                    mvarStopId = IIf(IsDBNull(ldtr.Item("stop_id")), "null", ldtr.Item("stop_id"))

				Loop
			End If
			ldtr.Close()
		End If

	End Sub

	Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
		Dim ldtr As Odbc.OdbcDataReader = Nothing

		If lvarDBHolder.IsOpen Then

			' -1 selects the insert, which sends every field except the id the database will
			' assign.
			If mvarId = -1 Then
				Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_gatunek", 2, ErrorHandler)

				With lvarSQLRunner
                    .AddParameter("p_nazwa", mvarNazwa)
                    .AddParameter("p_nazwa_ang", mvarNazwaAng)
                    .AddParameter("p_nazwa_niem", mvarNazwaNiem)
                    .AddParameter("p_norma_wykonania", mvarNormaWykonania)
                    .AddParameter("p_stop_id", mvarStopId)
					ldtr = .ExecuteQuery

				End With

				' The key comes back in an id column. With no returned row, Id stays -1 and the
				' row could be inserted again.
				If ldtr.HasRows Then
					Do While ldtr.Read()
						mvarId = ldtr.Item("id")
					Loop
				End If

			Else
				'UPDATE
				Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_gatunek", 3, ErrorHandler)

				With lvarSQLRunner

					' The update sends every field, so each column is overwritten with the
					' object's current values, not only the changed ones.
					.AddParameter("p_id_gatunek", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
                    .AddParameter("p_nazwa_ang", mvarNazwaAng)
                    .AddParameter("p_nazwa_niem", mvarNazwaNiem)
                    .AddParameter("p_norma_wykonania", mvarNormaWykonania)
                    .AddParameter("p_stop_id", mvarStopId)

					ldtr = .ExecuteQuery

				End With
			End If
			ldtr.Close()
		End If
	End Sub

	''' <summary>
	''' Deletes by Id; the object's fields are not cleared.
	''' </summary>
	Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

		Dim ldtr As Odbc.OdbcDataReader = Nothing

		If lvarDbHolder.IsOpen Then

			Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_gatunek", 4, ErrorHandler)

			With lvarSqlRunner
				.AddParameter("p_id_gatunek", mvarId)
				ldtr = .ExecuteQuery
			End With
			ldtr.Close()
		End If
	End Sub

	''' <summary>
	''' Returns Nothing for a closed connection or when query 5 finds no rows.
	''' </summary>
	Public Shared Function PobierzWszystkieGatunki(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
		Dim ldtr As Odbc.OdbcDataReader = Nothing

		If lvarDbHolder.IsOpen Then

			Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_gatunek", 5, ErrorHandler)

			With lvarSqlRunner
				ldtr = .ExecuteQuery
			End With
			If ldtr.HasRows Then
				Dim ld As New DataTable
				ld.Load(ldtr)
				Return ld
			End If
			ldtr.Close()
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Uses the Nazwa property, so the object displays under its first name variant.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Nazwa
	End Function

End Class
