' Maps one chemical composition entry to a row through queries 1 to 4 of the cls_sklad_chemiczny
' group in queries_oem: load, insert, update and delete. The entry is a text value, Wartosc, plus
' the integer links SkladId and MaterialId. Id is held as a String, yet Save compares it with the
' number -1, so the text is converted for that test. There are three ways to build an entry:
' empty, from four known values without touching the database, or loaded by ID. In every case Save
' then picks insert or update from Id.
Imports BasicClasses
Imports System.Data.Odbc

Public Class clsSkladChemiczny
    ''' <summary>
    ''' Text key; the string "-1" marks an unsaved entry.
    ''' </summary>
    Private mvarId As String
    ''' <summary>
    ''' Stored as text, so any value format the database column holds is passed through unchanged.
    ''' </summary>
    Private mvarWartosc As String
    Private mvarSkladId As Integer
    Private mvarMaterialId As Integer

    Public Property Id() As String
        Get
            Id = mvarId
        End Get
        Set(ByVal value As String)
            mvarId = value
        End Set
    End Property

    Public Property Wartosc() As String
        Get
            Wartosc = mvarWartosc
        End Get
        Set(ByVal value As String)
            mvarWartosc = value
        End Set
    End Property

    Public Property SkladId() As Integer
        Get
            SkladId = mvarSkladId
        End Get
        Set(ByVal value As Integer)
            mvarSkladId = value
        End Set
    End Property

    Public Property MaterialId() As Integer
        Get
            MaterialId = mvarMaterialId
        End Get
        Set(ByVal value As Integer)
            mvarMaterialId = value
        End Set
    End Property

    Public Sub New()
        mvarId = -1
        ' The integer -1 is converted to the text "-1" for both string fields, so Wartosc starts
        ' as "-1" rather than empty.
        mvarWartosc = -1
        mvarSkladId = -1
        mvarMaterialId = -1
    End Sub

    ''' <summary>
    ''' Builds the object with no database call. Pass "-1" as Id to make Save insert.
    ''' </summary>
    Public Sub New(ByVal Id As String, ByVal Wartosc As String, ByVal SkladId As Integer, ByVal MaterialId As Integer)
        mvarId = Id
        mvarWartosc = Wartosc
        mvarSkladId = SkladId
        mvarMaterialId = MaterialId
    End Sub

    Public Sub New(ByVal ID As String, ByVal lvarDbHolder As clsDataBase, _
                   ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        mvarId = ID
        ' With a closed connection only Id is set; Wartosc stays Nothing and both links stay 0.
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sklad_chemiczny", 1, ErrorHandler)
                .AddParameter("p_id_sklad_chemiczny", mvarId)
                lvarReader = .ExecuteQuery
            End With
            If lvarReader.HasRows Then
                While lvarReader.Read()
                    ' A NULL value becomes an empty string, while NULL links become -1. If several
                    ' rows match, the last one read is kept.
                    mvarWartosc = IIf(IsDBNull(lvarReader.Item("wartosc")), String.Empty, lvarReader.Item("wartosc"))
                    mvarSkladId = IIf(IsDBNull(lvarReader.Item("sklad_id")), -1, lvarReader.Item("sklad_id"))
                    mvarMaterialId = IIf(IsDBNull(lvarReader.Item("material_id")), -1, lvarReader.Item("material_id"))
                End While
            End If
            lvarReader.Close()
        End If
    End Sub

    Public Sub Save(ByVal lvarDBHolder As clsDataBase, _
                        ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDBHolder.IsOpen Then
            ' Id is a String compared with an Integer, so its text is converted to a number: "-1"
            ' chooses the insert (query 2) and "42" chooses the update of row 42 (query 3).
            If mvarId = -1 Then
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sklad_chemiczny", 2, ErrorHandler)
                    .AddParameter("p_wartosc", mvarWartosc)
                    .AddParameter("p_sklad_id", mvarSkladId)
                    .AddParameter("p_material_id", mvarMaterialId)
                    lvarReader = .ExecuteQuery
                End With
                If lvarReader.HasRows Then
                    While lvarReader.Read()
                        ' The returned key is converted back to text, so a second Save updates
                        ' instead of inserting again.
                        mvarId = lvarReader.Item("id")
                    End While
                End If
            Else
                With New clsSqlRunner(lvarDBHolder, "queries_oem", "cls_sklad_chemiczny", 3, ErrorHandler)
                    ' The update sends the key together with all three fields, overwriting the
                    ' whole row.
                    .AddParameter("p_id_sklad_chemiczny", mvarId)
                    .AddParameter("p_wartosc", mvarWartosc)
                    .AddParameter("p_sklad_id", mvarSkladId)
                    .AddParameter("p_material_id", mvarMaterialId)
                    lvarReader = .ExecuteQuery
                End With
            End If
            ' Closes the reader from either branch.
            lvarReader.Close()
        End If
    End Sub

    Public Sub Delete(ByVal lvarDbHolder As clsDataBase, _
                      ByRef ErrorHandler As clsErrorHandler)
        Dim lvarReader As OdbcDataReader = Nothing
        If lvarDbHolder.IsOpen Then
            With New clsSqlRunner(lvarDbHolder, "queries_oem", "cls_sklad_chemiczny", 4, ErrorHandler)
                ' Deletes by Id alone; the in-memory values are not cleared.
                .AddParameter("p_id_sklad_chemiczny", mvarId)
                lvarReader = .ExecuteQuery
            End With
            lvarReader.Close()
        End If
    End Sub
End Class
