''' <summary>
''' One file of an application version in the update store (table "files"). SubFolder is written
''' with a leading and a trailing backslash ("\" for the program's own folder, "\lib\" below it),
''' so that path &amp; SubFolder &amp; FileName is the file's place.
''' </summary>
Public Class clsFiles

    Private mvarId As Integer
    Private mvarSubFolder As String
    Private mvarFileName As String

    Friend Sub New(ByVal Id As Integer, ByVal SubFolder As String, ByVal FileName As String)
        mvarId = Id
        mvarSubFolder = SubFolder
        mvarFileName = FileName
    End Sub

    Public ReadOnly Property SubFolder() As String
        Get
            Return mvarSubFolder
        End Get
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return mvarFileName
        End Get
    End Property

    ''' <summary>
    ''' Reads the file's content from the store and writes it to Path &amp; SubFolder &amp; FileName,
    ''' creating the folder when it is missing.
    ''' </summary>
    Public Sub SaveFile(ByVal Path As String, ByVal DbHolder As clsDataBase)
        Dim lvarErrors As New clsErrorHandler
        Dim lvarRunner As New clsSqlRunner(DbHolder, "SELECT content FROM files WHERE id = ?", lvarErrors)
        lvarRunner.AddParameter("p_id", mvarId)
        Dim lvarContent As Byte() = {}
        Using lvarReader = lvarRunner.ExecuteQuery()
            If lvarReader.Read() AndAlso Not IsDBNull(lvarReader.Item("content")) Then
                lvarContent = lvarReader.Item("content")
            End If
        End Using
        IO.Directory.CreateDirectory(Path & mvarSubFolder)
        IO.File.WriteAllBytes(Path & mvarSubFolder & mvarFileName, lvarContent)
    End Sub

End Class
