' Holds one cls_grupa_maszyny row whose Id is text rather than an integer, along with a Nazwa. The
' loading constructor runs query 1 from queries_oem with the text id. Save inserts with query 2
' while Id equals -1, and otherwise updates with query 3. Delete uses query 4, and the shared
' PobierzWszystkieOpcje returns query 5's rows. Nothing touches the database unless the
' clsDataBase is open.
Imports BasicClasses

Public Class clsGrupaMaszyny
	Private mvarId As String
	Public Property Id() As String
		Get
			Return mvarId
		End Get
		Set(value As String)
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

	Public Sub New()
		' The integer -1 is stored as the text "-1", and Save's numeric comparison with -1 still
		' matches it. A default-built group is therefore inserted.
		mvarId = -1
		mvarNazwa = String.Empty
	End Sub

    Public Sub New(ByVal Id As String, ByVal Nazwa As String)
		mvarId = Id
		mvarNazwa = Nazwa
	End Sub

    ''' <summary>
    ''' If no row is read, the object keeps the given text Id and Nazwa stays Nothing.
    ''' </summary>
    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)

		mvarId = ID

        Dim ldtr As Odbc.OdbcDataReader = Nothing
		If lvarDbHolder.IsOpen Then
            Dim lvarSQLRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_grupa_maszyny", 1, ErrorHandler)
			With lvarSQLRunner
                .AddParameter("p_id_grupa_maszyny", mvarId)
				ldtr = .ExecuteQuery
			End With
            If ldtr.HasRows Then
				Do While ldtr.Read()
					' A DB null name becomes String.Empty, and the last of several rows wins.
					mvarNazwa = IIf(IsDBNull(ldtr.Item("nazwa")), String.Empty, ldtr.Item("nazwa"))
				Loop
			End If
			ldtr.Close()
		End If

	End Sub

	Public Sub Save(ByVal lvarDBHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
		Dim ldtr As Odbc.OdbcDataReader = Nothing
		If lvarDBHolder.IsOpen Then
			' Id is text compared with a number, so "-1" counts as new and any other numeric text
			' takes the update path.
			If mvarId = -1 Then
                Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_grupa_maszyny", 2, ErrorHandler)
				With lvarSQLRunner
                    .AddParameter("p_nazwa", mvarNazwa)
					ldtr = .ExecuteQuery
				End With
				If ldtr.HasRows Then
                    Do While ldtr.Read()
                        ' The returned key is converted to text as it is stored in the String
                        ' field.
                        mvarId = ldtr.Item("id")
                    Loop
				End If
			Else
                Dim lvarSQLRunner As New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_grupa_maszyny", 3, ErrorHandler)
				With lvarSQLRunner
                    .AddParameter("p_id_grupa_maszyny", mvarId)
                    .AddParameter("p_nazwa", mvarNazwa)
					ldtr = .ExecuteQuery
				End With
			End If
			ldtr.Close()
		End If
	End Sub

	Public Sub Delete(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler)
		Dim ldtr As Odbc.OdbcDataReader = Nothing
		If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_grupa_maszyny", 4, ErrorHandler)
			With lvarSqlRunner
                .AddParameter("p_id_grupa_maszyny", mvarId)
				ldtr = .ExecuteQuery
			End With
			ldtr.Close()
		End If
	End Sub

	''' <summary>
	''' Returns Nothing, not an empty table, when the connection is closed or no row is found.
	''' </summary>
	Public Shared Function PobierzWszystkieOpcje(ByVal lvarDbHolder As clsDataBase, ByRef ErrorHandler As clsErrorHandler) As DataTable
		Dim ldtr As Odbc.OdbcDataReader = Nothing
		If lvarDbHolder.IsOpen Then
            Dim lvarSqlRunner As New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_grupa_maszyny", 5, ErrorHandler)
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
	''' Displays the group by its Nazwa.
	''' </summary>
	Public Overrides Function ToString() As String
		Return mvarNazwa
	End Function

End Class
