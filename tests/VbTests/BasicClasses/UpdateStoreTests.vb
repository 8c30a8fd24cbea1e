Imports BasicClasses

''' <summary>
''' Checks clsApplication and its version files against the updates database. One statement inserts
''' an application at version 2 together with files for versions 1 and 2, and the test reads the
''' record back, lists version 2's files and writes them under a temporary folder. A GUID in the
''' name keeps repeated runs apart, and Finally removes the rows and the folder.
''' </summary>
Public Class UpdateStoreTests

    <Fact>
    Public Sub VersionFilesAreWrittenToTheirFolders()
        Dim lvarDb = TestDb.Open("updates")
        Dim lvarHandler As New clsErrorHandler
        Dim lvarName = "StoreTest" & Guid.NewGuid().ToString("N")
        Dim lvarFolder = IO.Path.Combine(IO.Path.GetTempPath(), lvarName)
        Dim lvarSetup As New clsSqlRunner(lvarDb,
            "WITH a AS (INSERT INTO applications (name, version) VALUES (?, 2) RETURNING id) " &
            "INSERT INTO files (application_id, version, sub_folder, file_name, content) " &
            "SELECT a.id, v.version, v.sub_folder, v.file_name, convert_to(v.content, 'UTF8') FROM a, " &
            "(VALUES (1, '\', 'App.exe', 'stara'), (2, '\', 'App.exe', 'nowa'), (2, '\lib\', 'Lib.dll', 'biblioteka')) AS v (version, sub_folder, file_name, content)",
            lvarHandler)
        lvarSetup.AddParameter("p_name", lvarName)
        lvarSetup.ExecuteQuery().Close()
        Try
            Dim lvarApp As New clsApplication(lvarName, lvarDb)
            Assert.Equal(lvarName, lvarApp.Name)
            Assert.Equal(2, lvarApp.Version)

            Dim lvarFiles = lvarApp.GetFilesCollection(lvarDb, 2)
            ' Only version 2's two files come back, in this order; version 1's App.exe with its
            ' "stara" content is left out. SubFolder keeps its backslashes at both ends.
            Assert.Equal({"\App.exe", "\lib\Lib.dll"}, lvarFiles.Select(Function(f) f.SubFolder & f.FileName))
            For Each lvarFile In lvarFiles
                lvarFile.SaveFile(lvarFolder, lvarDb)
            Next
            Assert.Equal("nowa", IO.File.ReadAllText(IO.Path.Combine(lvarFolder, "App.exe")))
            ' The "\lib\" sub folder ends up as a lib folder inside the target folder.
            Assert.Equal("biblioteka", IO.File.ReadAllText(IO.Path.Combine(lvarFolder, "lib", "Lib.dll")))

            ' A name with no row gives an object whose Name is Nothing, with no error thrown.
            Assert.Null(New clsApplication(lvarName & "x", lvarDb).Name)
        Finally
            Dim lvarCleanup As New clsSqlRunner(lvarDb, "DELETE FROM applications WHERE name = ?", lvarHandler)
            lvarCleanup.AddParameter("p_name", lvarName)
            lvarCleanup.ExecuteQuery()
            lvarDb.Close()
            If IO.Directory.Exists(lvarFolder) Then IO.Directory.Delete(lvarFolder, True)
        End Try
    End Sub

End Class
