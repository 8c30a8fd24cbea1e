Imports System.Collections.ObjectModel

''' <summary>
''' An application of the update store (table "applications" of database "updates") with its
''' current version. Name stays Nothing when the store holds no application of that name.
''' </summary>
Public Class clsApplication

    Private mvarName As String
    Private mvarVersion As Integer

    Public Sub New(ByVal Name As String, ByVal DbHolder As clsDataBase)
        Dim lvarErrors As New clsErrorHandler
        Dim lvarRunner As New clsSqlRunner(DbHolder, "SELECT name, version FROM applications WHERE name = ?", lvarErrors)
        lvarRunner.AddParameter("p_name", Name)
        Using lvarReader = lvarRunner.ExecuteQuery()
            If lvarReader.Read() Then
                mvarName = lvarReader.Item("name")
                mvarVersion = lvarReader.Item("version")
            End If
        End Using
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mvarName
        End Get
    End Property

    Public ReadOnly Property Version() As Integer
        Get
            Return mvarVersion
        End Get
    End Property

    ''' <summary>
    ''' The files that make up the given version of this application.
    ''' </summary>
    Public Function GetFilesCollection(ByVal DbHolder As clsDataBase, ByVal Version As Integer) As Collection(Of clsFiles)
        Dim lvarFiles As New Collection(Of clsFiles)
        Dim lvarErrors As New clsErrorHandler
        Dim lvarRunner As New clsSqlRunner(DbHolder, "SELECT f.id, f.sub_folder, f.file_name FROM files f JOIN applications a ON a.id = f.application_id WHERE a.name = ? AND f.version = ? ORDER BY f.id", lvarErrors)
        lvarRunner.AddParameter("p_name", mvarName)
        lvarRunner.AddParameter("p_version", Version)
        Using lvarReader = lvarRunner.ExecuteQuery()
            While lvarReader.Read()
                lvarFiles.Add(New clsFiles(lvarReader.Item("id"), lvarReader.Item("sub_folder"), lvarReader.Item("file_name")))
            End While
        End Using
        Return lvarFiles
    End Function

End Class
