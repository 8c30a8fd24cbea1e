Imports System.IO
Imports Microsoft.Win32.Registry
Imports System.Diagnostics
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.Windows.Forms
Imports System.Collections.ObjectModel
Imports BasicClasses


''' <summary>
''' Reads update connection settings from the current user's registry, connects to the update store
''' and, when the store holds a newer version of this program, moves the installed files into a
''' Backup folder, downloads each following version's files in turn and restarts the program.
''' </summary>
Public Class clsUpdater

#Region "Properties"

    Public Property AppVersion() As Integer
        Get
            Return mVarAppVersion
        End Get
        Set(ByVal value As Integer)
            mVarAppVersion = value
        End Set
    End Property

    Public Property ODBCDriverName() As String
        Get
            Return mVarODBCDriverName
        End Get
        Set(ByVal value As String)
            mVarODBCDriverName = value
        End Set
    End Property

    Public Property DBServerIPAddress() As String
        Get
            Return mVarDBServerIPAddress
        End Get
        Set(ByVal value As String)
            mVarDBServerIPAddress = value
        End Set
    End Property

    Public Property DBServerPort() As String
        Get
            Return mVarDBServerPort
        End Get
        Set(ByVal value As String)
            mVarDBServerPort = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return mVarUserName
        End Get
        Set(ByVal value As String)
            mVarUserName = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return mVarPassword
        End Get
        Set(ByVal value As String)
            mVarPassword = value
        End Set
    End Property

    Public Property DBName() As String
        Get
            Return mVarDBName
        End Get
        Set(ByVal value As String)
            mVarDBName = value
        End Set
    End Property

    Public Property SSLMode() As String
        Get
            Return mVarSSLMode
        End Get
        Set(ByVal value As String)
            mVarSSLMode = value
        End Set
    End Property

    ''' <summary>
    ''' Turns False only when CheckRegistry finds no settings key; the Define methods,
    ''' SaveToRegistry and a successful CheckRegistry set it True.
    ''' </summary>
    Public Property IsDefined() As Boolean
        Get
            Return mVarIsDefined
        End Get
        Set(ByVal value As Boolean)
            mVarIsDefined = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' CheckRegistry and the Define methods fill these settings, and the constructor passes them to
    ''' clsDataBase. mVarAppVersion is the installed version, and DoUpdate raises it one step for
    ''' each version it downloads.
    ''' </summary>
    Dim mVarAppVersion As Integer
    Dim mVarODBCDriverName As String
    Dim mVarDBServerIPAddress As String
    Dim mVarDBServerPort As String
    Dim mVarUserName As String
    Dim mVarPassword As String
    Dim mVarDBName As String
    Dim mVarSSLMode As String
    Dim mVarIsDefined As Boolean

    ''' <summary>
    ''' Opened in the constructor and used by CheckForUpdates and DoUpdate. DoUpdate also needs
    ''' mVarApp, which only CheckForUpdates sets, so CheckForUpdates must run first.
    ''' </summary>
    Dim mVarDbHolder As clsDataBase
    Dim mVarApp As clsApplication

    ''' <summary>
    ''' Without the registry key nothing else happens: no connection is opened and no update runs.
    ''' An exception from connecting, checking or updating ends in the message box below.
    ''' </summary>
    Sub New()

        If CheckRegistry() Then

            Try

                mVarDbHolder = New clsDataBase(mVarODBCDriverName,
                                               mVarDBServerIPAddress,
                                               mVarDBServerPort,
                                               mVarUserName,
                                               mVarPassword,
                                               mVarDBName,
                                               mVarSSLMode,
                                               VAR_ERROR_HANDLER)

                ' True only when the registry version is below the store's, so the loop in
                ' DoUpdate counts upward and stops at the store version.
                If Me.CheckForUpdates = True Then

                    Me.DoUpdate()

                End If


                mVarDbHolder.Close()

            Catch ex As Exception

                MsgBox("Blad połaczenia z baza" & vbCrLf & ex.Message & " " & ex.StackTrace, MsgBoxStyle.Critical, "Message")

            End Try

        End If

    End Sub

    Public Sub CheckPermissions()

        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As WindowsPrincipal = New WindowsPrincipal(identity)

        ' Elevation is demanded only when the program runs from a path containing "Program Files";
        ' anywhere else the check passes even without administrator rights.
        Dim elevated As Boolean = principal.IsInRole(WindowsBuiltInRole.Administrator)

        ' if elevated returns true, you are running under a 'runas/admin' situation

        If Application.StartupPath.Contains("Program Files") = True AndAlso elevated = False Then

            MsgBox("Potrzeba praw administratora", MsgBoxStyle.Critical, "Message")

            RestartAsAdmin()

        End If

    End Sub

    Public Sub RestartAsAdmin()

        ''RestartAsAdmin Code

        Dim startInfo As ProcessStartInfo = New ProcessStartInfo()
        ' Shell execution is needed for the "runas" verb to raise the elevation prompt. If the
        ' prompt is declined, Process.Start throws, the message below is shown and this instance
        ' keeps running.
        startInfo.UseShellExecute = True
        startInfo.WorkingDirectory = ""
        startInfo.WindowStyle = ProcessWindowStyle.Hidden
        startInfo.FileName = Application.ExecutablePath

        ' the most important part
        If System.Environment.OSVersion.Version.Major >= 6 Then
            startInfo.Verb = "runas" ' indicates to elevate privileges
        End If

        Try

            Process.Start(startInfo)
            ' The new instance is started before this one exits; Application.Exit then closes this
            ' instance's forms and message loops.
            Application.Exit()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Starts a fresh copy of the same executable and exits this one, so that the files written by
    ''' DoUpdate are the ones loaded.
    ''' </summary>
    Public Sub RestartApp()

        'Restart code
        Dim ProcessStartInfo As New ProcessStartInfo()
        ProcessStartInfo.FileName = Application.ExecutablePath

        Try

            Process.Start(ProcessStartInfo)
            Application.Exit()

        Catch ex As Exception
            ' Inform the user if for some reason the application could not be restarted
            MessageBox.Show("Error starting application" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

    ''' <summary>
    ''' Fills fixed defaults, with version 1, and marks the settings as defined but writes nothing;
    ''' SaveToRegistry must follow for the next start to find them.
    ''' </summary>
    Public Sub DefineDefault()

        mVarAppVersion = 1
        mVarODBCDriverName = "PostgreSQL Unicode"
        mVarDBServerIPAddress = "192.168.1.96"
        mVarDBServerPort = "5432"
        mVarUserName = "updater"
        mVarPassword = "YOUR_DB_PASSWORD"
        mVarDBName = "updates"
        mVarSSLMode = "OFF"
        IsDefined = True

    End Sub

    ''' <summary>
    ''' Same as DefineDefault but with empty connection settings; only version 1 carries a value.
    ''' </summary>
    Public Sub DefineNothing()

        mVarAppVersion = 1
        mVarODBCDriverName = ""
        mVarDBServerIPAddress = ""
        mVarDBServerPort = ""
        mVarUserName = ""
        mVarPassword = ""
        mVarDBName = ""
        mVarSSLMode = ""
        IsDefined = True

    End Sub

    Public Sub SaveToRegistry()

        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

        ' CreateSubKey opens the key or creates it, under HKEY_CURRENT_USER at the same path that
        ' CheckRegistry and DoUpdate use.
        Dim subKey = key.CreateSubKey("Software\" & Application.CompanyName & "\" & Application.ProductName & "\UpdatePath")

        subKey.SetValue("AppVersion", mVarAppVersion)
        subKey.SetValue("DriverName", mVarODBCDriverName)
        subKey.SetValue("ServerIP", mVarDBServerIPAddress)
        subKey.SetValue("ServerPort", mVarDBServerPort)
        subKey.SetValue("UserName", mVarUserName)
        subKey.SetValue("Password", mVarPassword)
        subKey.SetValue("DataBaseName", mVarDBName)
        subKey.SetValue("SSLMode", mVarSSLMode)
        subKey.Close()

        IsDefined = True

    End Sub

    ''' <summary>
    ''' Returns True and loads every setting when the key exists; otherwise returns False and leaves
    ''' the fields as they were.
    ''' </summary>
    Public Function CheckRegistry()

        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim subKey = key.OpenSubKey("Software\" & Application.CompanyName & "\" & Application.ProductName & "\UpdatePath", True)

        If IsNothing(subKey) = True Then

            IsDefined = False

            Return False

        Else

            ' A missing value comes back as Nothing, which turns into 0 here and into Nothing in
            ' the string fields below.
            mVarAppVersion = subKey.GetValue("AppVersion")
            mVarODBCDriverName = subKey.GetValue("DriverName")
            mVarDBServerIPAddress = subKey.GetValue("ServerIP")
            mVarDBServerPort = subKey.GetValue("ServerPort")
            mVarUserName = subKey.GetValue("UserName")
            mVarPassword = subKey.GetValue("Password")
            mVarDBName = subKey.GetValue("DataBaseName")
            mVarSSLMode = subKey.GetValue("SSLMode")
            IsDefined = True

            Return True

        End If

    End Function

    ''' <summary>
    ''' With version 3, StartupPath\lib\a.dll moves to StartupPath\Backup\lib\a.dll.old3. Files not
    ''' yet installed are skipped, and a failure on one file is shown while the loop goes on.
    ''' </summary>
    Public Sub RenameFiles(ByVal files As Collection(Of clsFiles))

        Dim i As Integer

        For i = 0 To files.Count - 1
            Try

                If Directory.Exists(Application.StartupPath & "\Backup" & files(i).SubFolder) = False Then

                    IO.Directory.CreateDirectory(Application.StartupPath & "\Backup" & files(i).SubFolder)

                End If


                If IO.File.Exists(Application.StartupPath & files(i).SubFolder & files(i).FileName) = True Then

                    ' Rename fails if the target exists. DoUpdate empties Backup before its first
                    ' pass, and each pass uses another version suffix, so targets do not repeat
                    ' within one run.
                    Rename(Application.StartupPath & files(i).SubFolder & files(i).FileName,
                           Application.StartupPath & "\Backup" & files(i).SubFolder & files(i).FileName & ".old" & mVarAppVersion)

                End If

            Catch ex As Exception

                MsgBox("Blad przenoszenia pliku " & files(i).FileName & vbCrLf & ex.Message & " " & ex.StackTrace, MsgBoxStyle.Critical, "Message")

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Leaves an empty Backup folder: it is created when missing, otherwise deleted with its
    ''' contents and created again.
    ''' </summary>
    Public Sub DeleteBackupDir()

        If Directory.Exists(Application.StartupPath & "\Backup\") = False Then

            IO.Directory.CreateDirectory(Application.StartupPath & "\Backup\")

        Else

            Try

                IO.Directory.Delete(Application.StartupPath & "\Backup\", True)
                IO.Directory.CreateDirectory(Application.StartupPath & "\Backup\")

            Catch ex As Exception

                MsgBox("Blad usuwania katalogu" & vbCrLf & ex.Message & " " & ex.StackTrace, MsgBoxStyle.Critical, "Message")

            End Try

        End If

    End Sub

    Public Sub RemoveOldFiles(ByVal files As Collection(Of clsFiles))

        Dim vAppFile As clsFiles

        For Each vAppFile In files
            ' Arithmetic binds tighter than "&", so with mVarAppVersion 5 this looks for names
            ' ending in ".old4", the backups of the version before the current one.
            If IO.File.Exists(Application.StartupPath & "\Backup" & vAppFile.SubFolder & vAppFile.FileName & ".old" & mVarAppVersion - 1) = True Then

                Try
                    ' File.Delete fails on a read-only file, so the attributes are reset first.
                    IO.File.SetAttributes(Application.StartupPath & "\Backup" & vAppFile.SubFolder & vAppFile.FileName & ".old" & mVarAppVersion - 1, IO.FileAttributes.Normal)
                    IO.File.Delete(Application.StartupPath & "\Backup" & vAppFile.SubFolder & vAppFile.FileName & ".old" & mVarAppVersion - 1)
                Catch ex As Exception

                    MsgBox("Blad usuwania pliku " & vAppFile.FileName & ".old" & vbCrLf & ex.Message & " " & ex.StackTrace, MsgBoxStyle.Critical, "Message")

                End Try

            End If

        Next

    End Sub

    ''' <summary>
    ''' Applies one version at a time. With registry version 3 and store version 5, the first pass
    ''' backs up files as .old3 and writes version 4's files, the second backs up as .old4 and
    ''' writes version 5's, then the loop stops.
    ''' </summary>
    Public Sub DoUpdate()

        Dim vAppFiles As Collection(Of clsFiles)
        Dim frmUpdate As New updateForm
        Dim key As Microsoft.Win32.RegistryKey

        DeleteBackupDir()

        Do Until mVarAppVersion = mVarApp.Version

            ' Only the files listed for the next version are replaced; installed files it does not
            ' list stay as they are.
            vAppFiles = mVarApp.GetFilesCollection(mVarDbHolder, mVarAppVersion + 1)

            frmUpdate.Show()
            frmUpdate.Label1.Text = "Updating: " & Application.ProductName
            frmUpdate.Label3.Text = "Current Version: " & mVarAppVersion
            frmUpdate.Label4.Text = "Available Version: " & mVarApp.Version

            ' The loop runs on the UI thread without pumping messages, so each control is
            ' repainted by hand.
            frmUpdate.BringToFront()
            frmUpdate.Label1.Refresh()
            frmUpdate.Label3.Refresh()
            frmUpdate.Label4.Refresh()
            frmUpdate.Label5.Refresh()

            frmUpdate.PictureBox1.Refresh()
            frmUpdate.PictureBox2.Refresh()

            Threading.Thread.Sleep(1000)

            ' Backups must be made before SaveFile overwrites the same paths.
            RenameFiles(vAppFiles)

            For i = 0 To vAppFiles.Count - 1

                frmUpdate.Label2.Text = "Downloading: " & vAppFiles(i).FileName
                vAppFiles(i).SaveFile(Application.StartupPath, mVarDbHolder)
                frmUpdate.Label2.Refresh()

            Next

            mVarAppVersion += 1

        Loop

        key = Microsoft.Win32.Registry.CurrentUser
        Dim subKey = key.CreateSubKey("Software\" & Application.CompanyName & "\" & Application.ProductName & "\UpdatePath")
        ' The registry gets the store version only after every pass has finished; an exception in
        ' the loop leaves the old version there, and the next start repeats from it.
        subKey.SetValue("AppVersion", mVarApp.Version)

        MsgBox("Aktualizacja udana. Nastąpi restart aplikacji.", MsgBoxStyle.Information, "Update")

        frmUpdate.Close()
        subKey.Close()

        ' Restarting makes the process run the files just written.
        RestartApp()

    End Sub

    Public Function CheckForUpdates() As Boolean

        ' Looks the application up by this program's product name.
        mVarApp = New clsApplication(Application.ProductName, mVarDbHolder)

        ' Name stays Nothing when the store has no row of that name; the user is told and no
        ' update runs.
        If mVarApp.Name Is Nothing Then

            MsgBox("Brak aplikacji w bazie", MsgBoxStyle.Exclamation, "Error")
            Return False

        End If


        If mVarAppVersion < mVarApp.Version Then

            Return True

        End If

        Return False

    End Function
End Class
