Imports BasicClasses

''' <summary>
''' The helpers the LorraBex tests share: unique values, record round trips, and bare rows of tables
''' that a test only refers to, made and removed by plain SQL.
''' </summary>
Public Module RecordRows

    ''' <summary>
    ''' Prefix with ten random hex digits, so values do not clash with other tests' rows.
    ''' </summary>
    Public Function Unique(ByVal Prefix As String) As String
        Return Prefix & "-" & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ''' <summary>
    ''' Saves Record with the property/value pairs in Values, loads it by its id into a new object and
    ''' compares every value, sets ChangeName to ChangeValue, saves and compares again, finds the id in
    ''' each of Lists, deletes the record and sees it gone from them. Returns the record's id.
    ''' </summary>
    Public Function RoundTrip(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal Record As Object,
                              ByVal Lists() As Func(Of DataTable), ByVal ChangeName As String, ByVal ChangeValue As Object,
                              ByVal ParamArray Values() As Object) As Integer
        For i = 0 To Values.Length - 1 Step 2
            CallByName(Record, Values(i), CallType.Let, Values(i + 1))
        Next
        Record.Save(Db, Handler)
        Dim lvarId = CInt(Record.Id)
        Assert.True(lvarId > 0, Record.GetType().Name & ": the insert gave no id")
        AssertLoads(Db, Handler, Record.GetType(), Record.Id, Values)

        CallByName(Record, ChangeName, CallType.Let, ChangeValue)
        Values(Array.IndexOf(Values, ChangeName) + 1) = ChangeValue
        Record.Save(Db, Handler)
        AssertLoads(Db, Handler, Record.GetType(), Record.Id, Values)

        For Each lvarList In Lists
            Assert.True(Contains(lvarList(), lvarId), Record.GetType().Name & ": not in the list")
        Next
        Record.Delete(Db, Handler)
        For Each lvarList In Lists
            Assert.False(Contains(lvarList(), lvarId), Record.GetType().Name & ": still in the list")
        Next
        Return lvarId
    End Function

    ''' <summary>
    ''' Loads the record of RecordType with Id into a new object and compares the property/value pairs in Values.
    ''' </summary>
    Public Sub AssertLoads(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal RecordType As Type,
                           ByVal Id As Object, ByVal Values() As Object)
        ' The loading constructor (Id, database, handler); its Id is an Integer or a String.
        Dim lvarNew = RecordType.GetConstructors().First(Function(c) c.GetParameters().Length = 3 AndAlso
                                                             c.GetParameters()(1).ParameterType Is GetType(clsDataBase))
        Dim lvarLoaded = lvarNew.Invoke(New Object() {Convert.ChangeType(Id, lvarNew.GetParameters()(0).ParameterType), Db, Handler})
        For i = 0 To Values.Length - 1 Step 2
            Assert.Equal(RecordType.Name & "." & Values(i) & "=" & CStr(Values(i + 1)),
                         RecordType.Name & "." & Values(i) & "=" & CStr(CallByName(lvarLoaded, Values(i), CallType.Get)))
        Next
    End Sub

    ''' <summary>
    ''' Whether Table (Nothing counts as empty) has a row with this id.
    ''' </summary>
    Public Function Contains(ByVal Table As DataTable, ByVal Id As Object) As Boolean
        Return Table IsNot Nothing AndAlso Table.Rows.Cast(Of DataRow)().Any(Function(r) CInt(r("id")) = CInt(Id))
    End Function

    ''' <summary>
    ''' The first column of the first row of Sql run with Args, or Nothing without a row.
    ''' </summary>
    Public Function Scalar(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal Sql As String,
                           ByVal ParamArray Args() As Object) As Object
        Dim lvarRunner As New clsSqlRunner(Db, Sql, Handler)
        For Each lvarArg In Args
            lvarRunner.AddParameter("p", lvarArg)
        Next
        Using lvarReader = lvarRunner.ExecuteQuery()
            Return If(lvarReader.Read(), lvarReader(0), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' The ids of a table that has no list function of its own, to see a record there and gone.
    ''' </summary>
    Public Function Rows(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal TableName As String) As Func(Of DataTable)
        Return Function()
                   Dim lvarTable As New DataTable
                   lvarTable.Load(New clsSqlRunner(Db, "SELECT id FROM " & TableName, Handler).ExecuteQuery())
                   Return lvarTable
               End Function
    End Function

    ''' <summary>
    ''' A bare row of a table that no class under test writes (client, offer, order, wire...), to refer to.
    ''' </summary>
    Public Function NewRow(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal TableName As String) As Integer
        Return CInt(Scalar(Db, Handler, "INSERT INTO " & TableName & " DEFAULT VALUES RETURNING id"))
    End Function

    ''' <summary>
    ''' Deletes the rows given as table/id pairs, in that order.
    ''' </summary>
    Public Sub DropRows(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal ParamArray TablesAndIds() As Object)
        For i = 0 To TablesAndIds.Length - 1 Step 2
            Scalar(Db, Handler, "DELETE FROM " & TablesAndIds(i) & " WHERE id = ?::integer", TablesAndIds(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' Record after its Save, to make a record another one refers to in one line.
    ''' </summary>
    Public Function Saved(Of T)(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal Record As T) As T
        CObj(Record).Save(Db, Handler)
        Return Record
    End Function

    ''' <summary>
    ''' Deletes each of Records through its own class, in the order given.
    ''' </summary>
    Public Sub DeleteAll(ByVal Db As clsDataBase, ByVal Handler As clsErrorHandler, ByVal ParamArray Records() As Object)
        For Each lvarRecord In Records
            lvarRecord.Delete(Db, Handler)
        Next
    End Sub

End Module
