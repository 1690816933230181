''' <summary>
''' A Windows Forms window that installs, updates or removes Folder Bookmarks through a Setup
''' object. To install, it stops running copies and clears the ProgData folder beside this
''' executable. It then unpacks the embedded FB_DATA.comp resource with Dir_Compiler and calls
''' Setup.Install_Async. The Install_Finish handler deletes that folder again and reports the
''' result. A first command-line argument of "UPDT" sets the UPDT flag, which the load, failure and
''' finish handlers all read. In that mode the install runs at once, and on success the installed
''' program is launched, "Update Successful!" is shown and the application exits.
''' </summary>
Public Class FBSetup_Win
    Private WithEvents Setup_Loader As New Setup("Folder Bookmarks", "")
    Private UPDT As Boolean = False
    ''' <summary>
    ''' Unpack targets DataDir's parent, so DataDir only fills if the packed data holds a top-level
    ''' folder with this name.
    ''' </summary>
    Private DataDir As String = My.Computer.FileSystem.GetParentPath(Application.ExecutablePath) & "\ProgData\"

    Private Sub FBSetup_Win_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If My.Application.CommandLineArgs.Count > 0 Then
            If My.Application.CommandLineArgs.Item(0) = "UPDT" Then
                Me.ShowInTaskbar = False
                ' In update mode the window stays off the taskbar, waits 2000 ms and installs at
                ' once. It returns before the uninstall check, the version label and the opacity
                ' change below.
                Threading.Thread.Sleep(2000)
                UPDT = True
                Start_Install()
                Exit Sub
            End If
        End If
        ' Uninstall is offered only when the installed executable exists in Setup's ProgData
        ' location.
        If IO.File.Exists(Setup_Loader.GetLoc(Setup.LocationOf.ProgData) & "Folder Bookmarks.exe") Then
            Me.Uninstall_GB.Enabled = True
        End If
        Me.Ver_Lb.Text = Setup_Loader.Version
        Me.Opacity = 1
    End Sub

    Private Sub Install_Btn_Click(sender As Object, e As EventArgs) Handles Install_Btn.Click
        Start_Install()
    End Sub

    Public Sub Start_Install()
        Try
            ' Running copies are closed first, so their files are not in use while they are
            ' replaced; a copy that can't be closed fails the install.
            StopProcesses()
            'delete temp data
            If IO.Directory.Exists(DataDir) Then
                ' Leftover files from an earlier run are removed so they cannot be installed with
                ' the new data.
                My.Computer.FileSystem.DeleteDirectory(DataDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            'Load data, unpack data
            Dim New_Compiler As New Dir_Compiler
            Dim ExecutingAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
            Dim TStream As IO.Stream = ExecutingAssembly.GetManifestResourceStream("Folder_Bookmarks_Setup.FB_DATA.comp")
            ' The stream's length sizes the buffer, and a single Read is asked to fill it.
            Dim ByteDatabase(TStream.Length - 1) As Byte
            TStream.Read(ByteDatabase, 0, TStream.Length)
            TStream.Close()
            New_Compiler.Unpack(ByteDatabase, My.Computer.FileSystem.GetParentPath(DataDir) & "\")

            'install from temp data
            If Setup_Loader.Install_Async Then
                ' The buttons are disabled only when Install_Async returns True; otherwise they
                ' stay usable.
                Install_Btn.Enabled = False
                Uninstall_GB.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Install Failed")
            MsgBox(ex.ToString)
            ' A failed update closes the application after both messages.
            If UPDT Then
                Application.Exit()
            End If
        End Try

    End Sub
    Public Sub StopProcesses()
        Dim AllProcesses() As Process = Process.GetProcesses
        For Each Proc As Process In AllProcesses
            ' ProcessName has no ".exe" extension. Every process with this name is killed, and
            ' waited for, since Kill only starts its end.
            If Proc.ProcessName = "Folder Bookmarks" Then
                Proc.Kill()
                Proc.WaitForExit()
            End If
        Next
    End Sub

    Private Sub Setup_Loader_Install_Finish(Successful As Boolean) Handles Setup_Loader.Install_Finish
        'Delete temp data
        If IO.Directory.Exists(DataDir) Then
            ' The unpacked data is deleted whether the install succeeded or not.
            My.Computer.FileSystem.DeleteDirectory(DataDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If


        If Successful Then
            If Not UPDT Then
                Uninstall_GB.Enabled = True
                Ver_Lb.Text = Setup_Loader.Version
                MsgBox("Install Successful!")
                If MsgBox("Would you like to start Folder Bookmarks?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Process.Start(Setup_Loader.GetLoc(Setup.LocationOf.ProgData) & "Folder Bookmarks.exe")
                End If
                Application.Exit()
            Else
                ' An update skips the start question and launches the installed program directly;
                ' the block below then reports and exits.
                Process.Start(Setup_Loader.GetLoc(Setup.LocationOf.ProgData) & "Folder Bookmarks.exe")
            End If
        Else
            ' After a failed install, the Install button is re-enabled for a retry, but uninstall
            ' stays disabled.
            Install_Btn.Enabled = True
        End If
        If UPDT And Successful Then
            MsgBox("Update Successful!")
            Application.Exit()
        End If

    End Sub

    Private Sub Uninstall_Btn_Click(sender As Object, e As EventArgs) Handles Uninstall_Btn.Click
        If Setup_Loader.Uninstall_Async(False) Then
            Uninstall_GB.Enabled = False
            Install_Btn.Enabled = False
        End If
    End Sub

    Private Sub Setup_Loader_UnInstall_Finish(Successful As Boolean) Handles Setup_Loader.UnInstall_Finish
        ' Success re-enables Install and refreshes the version label; failure re-enables the
        ' uninstall group.
        If Successful Then
            Install_Btn.Enabled = True
            Ver_Lb.Text = Setup_Loader.Version
            MsgBox("Uninstall Successful")
        Else
            Uninstall_GB.Enabled = True
        End If
    End Sub
End Class
