Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Checks a remote version file, asks the user whether to update, then downloads and launches a
''' setup program. Check_BW runs first, and only its completion handler starts Processing_BW. Both
''' workers share the fields that Start fills in.
''' </summary>
Public Class Updater

    Private WithEvents Processing_BW As New BackgroundWorker
    Private WithEvents Check_BW As New BackgroundWorker

    ''' <summary>
    ''' DownloadDir ends with a backslash. New_Version and DataURL are the first two lines of the
    ''' downloaded Ver.txt, and Processing_BW reads DataURL later.
    ''' </summary>
    Private DownloadDir, VerURL, DataURL, Prog_Name, New_Version, Curr_Ver As String
    Private UI As UpDt_Win

    ''' <summary>
    ''' A small tool window with a status label and a marquee bar. It shows itself as soon as it is
    ''' constructed.
    ''' </summary>
    Private Class UpDt_Win

        Private Frm As New Form
        Private Status_Lb As New Label

        Public Sub New()

            Frm.FormBorderStyle = FormBorderStyle.FixedToolWindow
            Frm.Size = New Size(436, 86)
            Frm.Text = "Updating..."
            Frm.ShowIcon = False

            Status_Lb.AutoSize = False
            Status_Lb.Size = New Size(406, 13)
            Status_Lb.TextAlign = ContentAlignment.TopCenter
            Status_Lb.Location = New Point(12, 9)
            Status_Lb.Text = "Checking for Updates..."

            Dim Pb_Dwnl As New ProgressBar()
            Pb_Dwnl.Size = New Size(406, 23)
            Pb_Dwnl.Location = New Point(12, 25)
            ' Marquee style because no progress is reported; the bar only animates.
            Pb_Dwnl.Style = ProgressBarStyle.Marquee


            Frm.Controls.Add(Status_Lb)
            Frm.Controls.Add(Pb_Dwnl)
            Frm.ShowInTaskbar = False
            ' Show is non-modal, so Start returns while the window stays open.
            Frm.Show()
            Frm.TopMost = True

        End Sub

        ''' <summary>
        ''' Sets the label directly, so it is only called from Check_BW's completion handler, never
        ''' from a DoWork method.
        ''' </summary>
        Public Sub Update_Text(ByVal Text As String)
            Status_Lb.Text = Text
        End Sub

        ''' <summary>
        ''' May be called from a worker; the window is closed on the thread that made it.
        ''' </summary>
        Public Sub Close()
            If Frm.InvokeRequired Then Frm.Invoke(New MethodInvoker(AddressOf Frm.Close)) Else Frm.Close()
        End Sub

    End Class

    ''' <summary>
    ''' Returns False if either worker is busy or the network is down, and True once checking has
    ''' started. WorkingDir must end with a separator, because "Download\" is appended to it
    ''' directly: "C:\App\" gives "C:\App\Download\".
    ''' </summary>
    Public Function Start(ByVal WorkingDir As String, ByVal ProgName As String, ByVal VerFileURL As String, ByVal CurrVer As String) As Boolean
        While True
            If Check_BW.IsBusy = True Or Processing_BW.IsBusy = True Then
                Return False

            ElseIf My.Computer.Network.IsAvailable = False Then
                MsgBox("You are not connected to the internet")
                Return False

            ElseIf Directory.Exists(WorkingDir) = True Then
                DownloadDir = WorkingDir & "Download\"
                If Directory.Exists(DownloadDir) = True Then
                    ' Any earlier downloads are wiped on every start.
                    My.Computer.FileSystem.DeleteDirectory(DownloadDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If

                My.Computer.FileSystem.CreateDirectory(DownloadDir)
                VerURL = VerFileURL
                Prog_Name = ProgName
                Curr_Ver = CurrVer

                UI = New UpDt_Win()

                Check_BW.RunWorkerAsync()

                Return True

            Else
                ' After creating the folder the loop runs again and takes the branch above. If
                ' creation throws, the exception leaves Start.
                My.Computer.FileSystem.CreateDirectory(WorkingDir)
            End If
        End While
    End Function

    Public Event Finish()

    Public Event OnError(ByVal Ex As Exception)

    ''' <summary>
    ''' If the version is not newer, e.Result stays Nothing, which CBool later turns into False.
    ''' </summary>
    Private Sub Check_BW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Check_BW.DoWork

        Try
            If File.Exists(DownloadDir & "Ver.txt") = True Then
                My.Computer.FileSystem.DeleteFile(DownloadDir & "Ver.txt")
            End If

            My.Computer.Network.DownloadFile(VerURL, DownloadDir & "Ver.txt")

            Dim Fs As New StreamReader(DownloadDir & "Ver.txt")

            ' With a one-line file DataURL is Nothing. An empty file makes the Version constructor
            ' throw, and that is caught below.
            New_Version = Fs.ReadLine()
            DataURL = Fs.ReadLine()
            Fs.Close()

            ' Compared part by part as numbers, so 1.10 is newer than 1.9.
            If New Version(New_Version) > New Version(Curr_Ver) Then
                e.Result = True
            End If

        Catch ex As Exception
            ' Raised on the worker thread, so handlers that touch UI must marshal.
            RaiseEvent OnError(ex)
            ' Setting Cancel makes e.Cancelled True in the completion handler, which then takes
            ' the error branch.
            e.Cancel = True
        End Try

    End Sub

    Private Sub Check_BW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Check_BW.RunWorkerCompleted

        Try
            If e.Cancelled = False Then
                Dim IsUpdt As Boolean = CBool(e.Result)
                If IsUpdt = True Then
                    If MsgBox(Prog_Name & " " & New_Version & " is available." & vbCrLf & "Would you like to download it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                        UI.Update_Text("Downloading...")
                        ' The window stays open; Processing_BW's completion handler closes it.
                        Processing_BW.RunWorkerAsync()
                    Else
                        ' Declining closes the window without raising Finish.
                        UI.Close()
                    End If
                Else
                    MsgBox("You already have the latest version of " & Prog_Name)
                    UI.Close()
                    RaiseEvent Finish()
                End If
            Else
                ' The check failed and OnError has reported it.
                UI.Close()
                RaiseEvent Finish()
            End If

        Catch ex As Exception
            RaiseEvent OnError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Raised from Processing_BW's worker thread once the setup has been started.
    ''' </summary>
    Public Event ExitApplication()

    Private Sub Processing_BW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Processing_BW.DoWork

        Try
            If File.Exists(DownloadDir & Prog_Name & " Setup.exe") = True Then
                My.Computer.FileSystem.DeleteFile(DownloadDir & Prog_Name & " Setup.exe")
            End If

            ' Any file with the same name was deleted just above.
            My.Computer.Network.DownloadFile(DataURL, DownloadDir & Prog_Name & " Setup.exe")
            ' The setup finds its own folder only through the platform's separators under Mono.
            Process.Start((DownloadDir & Prog_Name & " Setup.exe").Replace("\", IO.Path.DirectorySeparatorChar), "UPDT")
            RaiseEvent ExitApplication()

        Catch ex As Exception
            ' Close uses Invoke here because this runs on the worker thread.
            UI.Close()
            RaiseEvent OnError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after both success and failure, so Finish follows ExitApplication when the launch
    ''' works.
    ''' </summary>
    Private Sub Processing_BW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Processing_BW.RunWorkerCompleted

        UI.Close()
        RaiseEvent Finish()

    End Sub

End Class
