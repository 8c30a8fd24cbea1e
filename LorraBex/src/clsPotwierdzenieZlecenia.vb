''' <summary>
''' Holds one record with an Id, a ZlecenieId link and free text Informacje, and moves it to and
''' from the database through clsSqlRunner queries 1 to 4 under the cls_potwierdzenie_zlecenia key.
''' The constructor that takes an ID loads the record with query 1. Save runs query 2 while Id is
''' still -1 and query 3 otherwise, and Delete runs query 4. Each database method first checks
''' lvarDbHolder.IsOpen and does nothing while the connection is closed.
''' </summary>
Public Class clsPotwierdzenieZlecenia


	Private mvarId As Integer 'local copy
	Private mvarZlecenieId As Integer 'local copy
	Private mvarInformacje As String 'local copy


	Public Property Id() As Integer
		Get
			Id = mvarId
		End Get
		Set(ByVal value As Integer)
			mvarId = value
		End Set
	End Property

	Public Property ZlecenieId() As Integer
		Get
			ZlecenieId = mvarZlecenieId
		End Get
		Set(ByVal value As Integer)
			mvarZlecenieId = value
		End Set
	End Property

	Public Property Informacje() As String
		Get
			Informacje = mvarInformacje
		End Get
		Set(ByVal value As String)
			mvarInformacje = value
		End Set
	End Property


	Public Sub New()
		' Id -1 marks an unsaved object and sends Save into the insert branch.
		mvarId = -1
		mvarZlecenieId = -1
		mvarInformacje = String.Empty
	End Sub

	Public Sub New(Id As Integer, ZlecenieId As Integer, Informacje As String)
		mvarId = Id
		mvarZlecenieId = ZlecenieId
		mvarInformacje = Informacje
	End Sub

	'------------------------------------------------------------
	'Create from old Database
	'lvarDbHolder is connected and contain reference to connected database
	'------------------------------------------------------------
	Public Sub New(ID As Integer, lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
		' Id is set before the IsOpen check and the parameterless constructor is not run, so with
		' a closed connection or no matching row ZlecenieId stays at the Integer default 0 and
		' Informacje stays Nothing, not -1 and the empty string.
		mvarId = ID
		Dim lvarOdbcDataReader As Odbc.OdbcDataReader = Nothing

		If lvarDbHolder.IsOpen Then
			Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_potwierdzenie_zlecenia", 1, ErrorHandler)
			With SqlRunner
				.AddParameter("p_id_potwierdzenie_zlecenia", mvarId)
				lvarOdbcDataReader = .ExecuteQuery()
			End With
			If lvarOdbcDataReader.HasRows Then
				' Each row read overwrites the fields, so when several rows come back the last one
				' decides the values.
				Do While lvarOdbcDataReader.Read
					' NULL columns map to the same -1 and empty string markers the parameterless
					' constructor uses.
					mvarZlecenieId = IIf(IsDBNull(lvarOdbcDataReader("zlecenie_id")), -1, lvarOdbcDataReader("zlecenie_id"))
					mvarInformacje = IIf(IsDBNull(lvarOdbcDataReader("informacje")), String.Empty, lvarOdbcDataReader("informacje"))

				Loop
			End If
			lvarOdbcDataReader.Close()
		End If
	End Sub


	Public Sub Save(lvarDBHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
		Dim lvarOdbcDataReader As Odbc.OdbcDataReader = Nothing

		If lvarDBHolder.IsOpen Then
			If mvarId = -1 Then
				Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_potwierdzenie_zlecenia", 2, ErrorHandler)
				With SqlRunner
					.AddParameter("p_zlecenie_id", mvarZlecenieId)
					.AddParameter("p_informacje", mvarInformacje)

					lvarOdbcDataReader = .ExecuteQuery()
				End With
				If lvarOdbcDataReader.HasRows Then
					Do While lvarOdbcDataReader.Read
						' Storing the returned id replaces -1, so a second Save on this object
						' takes the update branch; for example, after an insert that returns 57,
						' the next Save runs query 3 for row 57.
						mvarId = lvarOdbcDataReader("id")
					Loop
				End If
			Else
				Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDBHolder, "queries_oem", "cls_potwierdzenie_zlecenia", 3, ErrorHandler)
				With SqlRunner
					.AddParameter("p_id_potwierdzenie_zlecenia", mvarId)
					.AddParameter("p_zlecenie_id", mvarZlecenieId)
					.AddParameter("p_informacje", mvarInformacje)

					lvarOdbcDataReader = .ExecuteQuery()
				End With
			End If
			lvarOdbcDataReader.Close()
		End If
	End Sub

	''' <summary>
	''' Delete leaves mvarId unchanged, so a later Save on the same object takes the update branch
	''' with the deleted Id.
	''' </summary>
	Public Sub Delete(lvarDbHolder As BasicClasses.clsDataBase, ByRef ErrorHandler As BasicClasses.clsErrorHandler)
		Dim lvarOdbcDataReader As Odbc.OdbcDataReader = Nothing
		If lvarDbHolder.IsOpen Then
			Dim SqlRunner As New BasicClasses.clsSqlRunner(lvarDbHolder, "queries_oem", "cls_potwierdzenie_zlecenia", 4, ErrorHandler)
			With SqlRunner
				.AddParameter("p_id_potwierdzenie_zlecenia", mvarId)
				lvarOdbcDataReader = .ExecuteQuery()
			End With
			lvarOdbcDataReader.Close()
		End If
	End Sub


End Class
