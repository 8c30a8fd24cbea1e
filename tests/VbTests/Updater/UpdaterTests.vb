Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BasicClasses
Imports Microsoft.Win32
Imports Updater

''' <summary>
''' The Updater's jobs as the test process sees them. Under `dotnet test` on Mono the test domain has no
''' entry assembly, so Application.ProductName and CompanyName come from the calling assembly (empty
''' here), and Application.StartupPath is the folder of the test host (testhost.net48.exe in the SDK),
''' where the file tests work. Each test stores that product with version 2 and two files, one in a
''' sub-folder, in the update store (database UPDATES_DB, default "updates"); before and after it the
''' rows, the files and folders it writes under StartupPath (Backup included) and the registry key are
''' removed. The key is absent whenever an updater is made, so New() reads nothing and connects nowhere.
''' </summary>
Public Class UpdaterTests
    Implements IDisposable

    Private Const conSubFolder As String = "\UpdaterTestLib\"
    Private ReadOnly mvarDb As clsDataBase = TestDb.Open(TestDb.Setting("UPDATES_DB", "updates"))
    Private ReadOnly mvarKey As String = "Software\" & Application.CompanyName & "\" & Application.ProductName & "\UpdatePath"

    Public Sub New()
        CleanUp()
        Scalar(mvarDb, New clsErrorHandler, "DELETE FROM applications WHERE name = ?", Application.ProductName)
        Scalar(mvarDb, New clsErrorHandler, "INSERT INTO applications (name, version) VALUES (?, 2)", Application.ProductName)
        Scalar(mvarDb, New clsErrorHandler, "INSERT INTO files (application_id, version, sub_folder, file_name, content) SELECT id, 2, ?, ?, '\x00'::bytea FROM applications WHERE name = ?", "\", "updater_test_a.txt", Application.ProductName)
        Scalar(mvarDb, New clsErrorHandler, "INSERT INTO files (application_id, version, sub_folder, file_name, content) SELECT id, 2, ?, ?, '\x00'::bytea FROM applications WHERE name = ?", conSubFolder, "updater_test_b.txt", Application.ProductName)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Scalar(mvarDb, New clsErrorHandler, "DELETE FROM applications WHERE name = ?", Application.ProductName)
        mvarDb.Close()
        CleanUp()
    End Sub

    <Fact>
    Public Sub SavedUpdateSourceIsReadBackByAnotherUpdater()
        Dim lvarSaved As New clsUpdater()
        Dim lvarRead As New clsUpdater()
        Assert.False(lvarRead.IsDefined)

        lvarSaved.DefineNothing()
        lvarSaved.AppVersion = 2
        lvarSaved.ODBCDriverName = "PostgreSQL Unicode"
        lvarSaved.DBServerIPAddress = "127.0.0.1"
        lvarSaved.DBServerPort = "5432"
        lvarSaved.UserName = "postgres"
        lvarSaved.Password = "postgres"
        lvarSaved.DBName = "updates"
        lvarSaved.SSLMode = "OFF"
        lvarSaved.SaveToRegistry()
        Assert.True(lvarRead.CheckRegistry())
        Registry.CurrentUser.DeleteSubKeyTree(mvarKey, False)

        Assert.True(lvarRead.IsDefined)
        Assert.Equal(New Object() {2, "PostgreSQL Unicode", "127.0.0.1", "5432", "postgres", "postgres", "updates", "OFF"},
                     New Object() {lvarRead.AppVersion, lvarRead.ODBCDriverName, lvarRead.DBServerIPAddress, lvarRead.DBServerPort,
                                   lvarRead.UserName, lvarRead.Password, lvarRead.DBName, lvarRead.SSLMode})
    End Sub

    <Theory>
    <InlineData(1, True)>
    <InlineData(2, False)>
    Public Sub CheckForUpdatesWhenTheStoreHoldsANewerVersion(ByVal InstalledVersion As Integer, ByVal Expected As Boolean)
        Dim lvarUpdater As New clsUpdater()
        lvarUpdater.AppVersion = InstalledVersion
        ' Only New() opens the update store, from the registry; the test hands the updater its connection.
        GetType(clsUpdater).GetField("mVarDbHolder", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(lvarUpdater, mvarDb)
        Assert.Equal(Expected, lvarUpdater.CheckForUpdates())
    End Sub

    <Fact>
    Public Sub RenameFilesMovesEachFileIntoBackupWithTheInstalledVersion()
        Dim lvarUpdater As New clsUpdater()
        lvarUpdater.AppVersion = 1
        Dim lvarFiles = StoredFiles()
        Assert.Equal(2, lvarFiles.Count)
        Directory.CreateDirectory(Local(conSubFolder))
        For Each lvarFile In lvarFiles
            File.WriteAllText(Local(lvarFile.SubFolder & lvarFile.FileName), lvarFile.FileName)
        Next

        lvarUpdater.RenameFiles(lvarFiles)

        For Each lvarFile In lvarFiles
            Assert.False(File.Exists(Local(lvarFile.SubFolder & lvarFile.FileName)))
            Assert.Equal(lvarFile.FileName, File.ReadAllText(Local("\Backup" & lvarFile.SubFolder & lvarFile.FileName & ".old1")))
        Next
    End Sub

    <Fact>
    Public Sub RemoveOldFilesDeletesTheBackupsOfThePreviousVersionOnly()
        Dim lvarUpdater As New clsUpdater()
        lvarUpdater.AppVersion = 3
        Dim lvarFiles = StoredFiles()
        Directory.CreateDirectory(Local("\Backup" & conSubFolder))
        For Each lvarFile In lvarFiles
            For Each lvarVersion In {1, 2}
                File.WriteAllText(Local("\Backup" & lvarFile.SubFolder & lvarFile.FileName & ".old" & lvarVersion), "")
            Next
        Next

        lvarUpdater.RemoveOldFiles(lvarFiles)

        Assert.Equal({"updater_test_a.txt.old1", "updater_test_b.txt.old1"},
                     Directory.GetFiles(Local("\Backup"), "*", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub DeleteBackupDirLeavesAnEmptyBackupFolder()
        Dim lvarUpdater As New clsUpdater()
        lvarUpdater.DeleteBackupDir()
        File.WriteAllText(Local("\Backup\updater_test_a.txt.old1"), "")

        lvarUpdater.DeleteBackupDir()

        Assert.True(Directory.Exists(Local("\Backup")))
        Assert.Empty(Directory.GetFileSystemEntries(Local("\Backup")))
    End Sub

    <Fact>
    Public Sub UpdateFormOpensWithItsLabelsAndPictures()
        Using lvarForm As New updateForm
            lvarForm.Show()
            Assert.True(lvarForm.Visible)
            Assert.Equal({"Updating:", "Downloading:", "Current version:", "Available version:", "we are updating your system..."},
                         {"Label1", "Label2", "Label3", "Label4", "Label5"}.Select(Function(n) lvarForm.Controls(n).Text))
            Dim lvarPicture1 = CType(lvarForm.Controls("PictureBox1"), PictureBox)
            Assert.NotNull(lvarPicture1.Image)
            Assert.NotNull(lvarPicture1.InitialImage)
            Assert.NotNull(CType(lvarForm.Controls("PictureBox2"), PictureBox).Image)
        End Using
    End Sub

    Private Sub CleanUp()
        Registry.CurrentUser.DeleteSubKeyTree(mvarKey, False)
        File.Delete(Local("\updater_test_a.txt"))
        For Each lvarFolder In {"\Backup", conSubFolder}
            If Directory.Exists(Local(lvarFolder)) Then Directory.Delete(Local(lvarFolder), True)
        Next
    End Sub

    Private Function StoredFiles() As Collection(Of clsFiles)
        Return New clsApplication(Application.ProductName, mvarDb).GetFilesCollection(mvarDb, 2)
    End Function

    ''' <summary>A path under Application.StartupPath, given with the Updater's backslashes.</summary>
    Private Shared Function Local(ByVal RelativePath As String) As String
        Return (Application.StartupPath & RelativePath).Replace("\"c, "/"c)
    End Function

End Class
