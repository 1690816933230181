Imports Xunit
Imports Folder_Bookmarks_Setup

''' <summary>
''' The installer: its payload format, the Setup class and the program as the updater starts it.
''' </summary>
Public Class SetupTests
    Private ReadOnly Work As String = NewDir("setup")

    Private Shared Function Tree(ByVal Dir As String) As String()
        ' Each file becomes its relative path plus its contents in Base64. Comparing two results
        ' compares names and bytes, but not empty folders, which GetFiles does not list.
        Return IO.Directory.GetFiles(Dir, "*", IO.SearchOption.AllDirectories).Select(Function(File) File.Substring(Dir.Length) & ":" & Convert.ToBase64String(IO.File.ReadAllBytes(File))).OrderBy(Function(Line) Line).ToArray
    End Function

    <Fact>
    Sub DirCompilerPacksAndUnpacksATree()
        Dim Source As String = Work & "source/"
        IO.Directory.CreateDirectory(Source & "sub/deeper")
        IO.Directory.CreateDirectory(Source & "empty")
        ' 300 bytes run through every byte value and then wrap back to 0, to test binary data.
        IO.File.WriteAllBytes(Source & "a.bin", Enumerable.Range(0, 300).Select(Function(i) CByte(i Mod 256)).ToArray)
        IO.File.WriteAllText(Source & "sub/b.txt", "b>c")
        ' A zero-length file inside a nested folder.
        IO.File.WriteAllBytes(Source & "sub/deeper/nothing", {})
        Dim Packed() As Byte = New Dir_Compiler().CompileDirData(Source)
        IO.Directory.CreateDirectory(Work & "out")
        Call New Dir_Compiler().Unpack(Packed, Work & "out/")
        Assert.Equal(Tree(Source), Tree(Work & "out/"))
        ' The empty folder is checked on its own, because Tree cannot show it.
        Assert.True(IO.Directory.Exists(Work & "out/empty"))
    End Sub

    <Fact>
    Sub SetupInstallsReportsItsVersionAndUninstalls()
        ' What FBSetup_Win does first: unpack the payload beside the setup.
        Dim Payload As IO.Stream = GetType(Setup).Assembly.GetManifestResourceStream("Folder_Bookmarks_Setup.FB_DATA.comp")
        ' The whole resource is read into one array, sized from the stream length.
        Dim Bytes(Payload.Length - 1) As Byte
        Payload.Read(Bytes, 0, Bytes.Length)
        Call New Dir_Compiler().Unpack(Bytes, IO.Path.GetDirectoryName(GetType(Setup).Assembly.Location) & "/")

        ' The install goes under Work/home instead of the real user profile.
        Dim Installer As New Setup("Folder Bookmarks", Work & "home/")
        Dim Finished As Boolean? = Nothing
        AddHandler Installer.Install_Finish, Sub(Ok) Finished = Ok
        AddHandler Installer.UnInstall_Finish, Sub(Ok) Finished = Ok
        ' Before anything is installed, Version is the empty string.
        Assert.Equal("", Installer.Version)
        ' Install_Async only starts the install; success is reported through Install_Finish.
        Assert.True(Installer.Install_Async())
        WaitFor(Function() Finished.HasValue)
        Assert.True(Finished)
        Assert.Equal(Work & "home/ProgData/", Installer.GetLoc(Setup.LocationOf.ProgData))
        Assert.True(IO.File.Exists(Work & "home/ProgData/MiniMenu.exe") And IO.File.Exists(Work & "home/ProgData/Folder.ico"))
        Assert.Equal("2.1.0.1", Installer.Version)

        ' The Data folder is created so the test can show that Uninstall_Async(False) keeps it
        ' while removing ProgData.
        IO.Directory.CreateDirectory(Work & "home/Data")
        Finished = Nothing
        Assert.True(Installer.Uninstall_Async(False))
        WaitFor(Function() Finished.HasValue)
        Assert.True(Finished)
        Assert.False(IO.Directory.Exists(Work & "home/ProgData"))
        Assert.True(IO.Directory.Exists(Work & "home/Data"))
        Assert.Equal("", Installer.Version)
    End Sub

    <Fact>
    Sub SetupWindowShowsTheNewAndTheInstalledVersion()
        Dim Win As FBSetup_Win = Folder_Bookmarks_Setup.My.MyProject.Forms.FBSetup_Win
        Win.Show()
        Assert.Equal({"2.1.0.1", ""}, {Win.NewVer_Lb.Text, Win.Ver_Lb.Text})
        Assert.False(Win.Uninstall_GB.Enabled)
        Win.Close()
    End Sub

    ''' <summary>
    ''' Runs the setup as the updater does, from its download folder with UPDT, for a user whose
    ''' home is under Work.
    ''' </summary>
    <Fact>
    Sub UpdtInstallsAndStartsFolderBookmarks()
        IO.Directory.CreateDirectory(Work & "user/home")
        IO.Directory.CreateDirectory(Work & "Download")
        Dim Exe As String = Work & "Download/Folder Bookmarks Setup.exe"
        IO.File.Copy(GetType(Setup).Assembly.Location, Exe)
        Dim Start As New ProcessStartInfo("mono", """" & Exe & """ UPDT") With {.UseShellExecute = False}
        ' HOME is pointed at user/home, and the installed program is expected under user, next to
        ' the home folder rather than inside it.
        Start.EnvironmentVariables("HOME") = Work & "user/home"
        Dim Installed As String = Work & "user/Application Data/AlveRix/Folder Bookmarks/ProgData/Folder Bookmarks.exe"
        ' Finds running processes whose /proc command line contains the installed program's path.
        ' The folder name is the process ID.
        Dim Running = Function() IO.Directory.GetDirectories("/proc").Where(Function(Dir) IO.File.Exists(Dir & "/cmdline") AndAlso IO.File.ReadAllText(Dir & "/cmdline").Contains(Installed)).ToArray
        Using Setup As Process = Process.Start(Start)
            Try
                WaitFor(Function() Running().Length > 0, 60)
                Assert.True(IO.File.Exists(Work & "user/Application Data/AlveRix/Folder Bookmarks/ProgData/MiniMenu.exe"))
            Finally
                ' Ends the setup and any Folder Bookmarks it started, so no process is left
                ' running after the test.
                Setup.Kill()
                For Each Proc As String In Running()
                    Process.GetProcessById(CInt(IO.Path.GetFileName(Proc))).Kill()
                Next
            End Try
        End Using
    End Sub
End Class
