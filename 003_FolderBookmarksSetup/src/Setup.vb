Imports System.ComponentModel
''' <summary>
''' Installs a program of the suite into the home folder that all its programs share, tells the
''' installed version and removes it again. The work runs on background workers; the finish events
''' come back on the thread that started it.
''' </summary>
Public Class Setup
    Enum LocationOf
        ProgData
    End Enum

    Public Event Install_Finish(ByVal Successful As Boolean)
    Public Event UnInstall_Finish(ByVal Successful As Boolean)

    Private WithEvents Install_BW As New BackgroundWorker
    Private WithEvents Uninstall_BW As New BackgroundWorker
    Private ProgName, HomeDir As String
    ''' <summary>
    ''' The ProgData folder unpacked beside the setup, where FBSetup_Win unpacks it.
    ''' </summary>
    Private SourceDir As String = IO.Path.GetDirectoryName(GetType(Setup).Assembly.Location) & "\ProgData\"

    ''' <summary>
    ''' An empty Home gives the home folder that the Mini-Menu builds. Its separators become the
    ''' platform's, since Mono finds a started program's assemblies only through such a path.
    ''' </summary>
    Sub New(ByVal Name As String, ByVal Home As String)
        ProgName = Name
        If Home = "" Then
            Dim MD As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\"
            Home = My.Computer.FileSystem.GetParentPath(MD) & "\Application Data\" & "AlveRix\" & Name & "\"
        End If
        HomeDir = Home.Replace("\", IO.Path.DirectorySeparatorChar)
    End Sub

    ''' <summary>
    ''' The folder with a trailing separator, e.g. HomeDir &amp; "ProgData/".
    ''' </summary>
    Public Function GetLoc(ByVal Location As LocationOf) As String
        Return HomeDir & Location.ToString & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' The version of the installed program, "" when it is not installed.
    ''' </summary>
    Public ReadOnly Property Version As String
        Get
            Dim Exe As String = GetLoc(LocationOf.ProgData) & ProgName & ".exe"
            If Not IO.File.Exists(Exe) Then Return ""
            Return FileVersionInfo.GetVersionInfo(Exe).FileVersion
        End Get
    End Property

    Public Function Install_Async() As Boolean
        If Install_BW.IsBusy Or Uninstall_BW.IsBusy Then Return False
        Install_BW.RunWorkerAsync()
        Return True
    End Function

    ''' <summary>
    ''' With DeleteData False only the program files go and the user's bookmarks stay.
    ''' </summary>
    Public Function Uninstall_Async(ByVal DeleteData As Boolean) As Boolean
        If Install_BW.IsBusy Or Uninstall_BW.IsBusy Then Return False
        Uninstall_BW.RunWorkerAsync(DeleteData)
        Return True
    End Function

    Private Sub Install_BW_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles Install_BW.DoWork
        My.Computer.FileSystem.CopyDirectory(SourceDir, GetLoc(LocationOf.ProgData), True)
    End Sub

    Private Sub Uninstall_BW_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles Uninstall_BW.DoWork
        Dim Loc As String = If(CBool(e.Argument), HomeDir, GetLoc(LocationOf.ProgData))
        If IO.Directory.Exists(Loc) Then My.Computer.FileSystem.DeleteDirectory(Loc, FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub

    Private Sub Install_BW_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles Install_BW.RunWorkerCompleted
        RaiseEvent Install_Finish(e.Error Is Nothing)
    End Sub

    Private Sub Uninstall_BW_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles Uninstall_BW.RunWorkerCompleted
        RaiseEvent UnInstall_Finish(e.Error Is Nothing)
    End Sub
End Class
