Imports Updater

''' <summary>
''' Updater example: does what the calling program does at start. When the registry holds no update
''' source yet, it stores one for the local PostgreSQL with SaveToRegistry and starts the updater
''' again; New clsUpdater() compares the installed version with the update store's, updates the
''' program's files and restarts it when the store holds a newer version. Then the main window opens.
''' Arguments (all optional): server port user password database, by default
''' 127.0.0.1 5432 postgres postgres updates.
''' </summary>
Public Module Program

    <STAThread>
    Public Sub Main(ByVal args As String())
        Dim lvarUpdater As New clsUpdater()
        If Not lvarUpdater.IsDefined Then
            Dim lvarDefaults = {"127.0.0.1", "5432", "postgres", "postgres", "updates"}
            Dim lvarArgs = lvarDefaults.Select(Function(d, i) If(i < args.Length, args(i), d)).ToArray()
            lvarUpdater.DefineDefault()
            lvarUpdater.DBServerIPAddress = lvarArgs(0)
            lvarUpdater.DBServerPort = lvarArgs(1)
            lvarUpdater.UserName = lvarArgs(2)
            lvarUpdater.Password = lvarArgs(3)
            lvarUpdater.DBName = lvarArgs(4)
            lvarUpdater.SaveToRegistry()
            lvarUpdater = New clsUpdater()
        End If

        ' After an update the updater has started the program anew and called Application.Exit, which
        ' under Mono ends this Run at once: only the restarted program shows the main window.
        Application.Run(New MainForm(lvarUpdater.AppVersion))
    End Sub

End Module
