Imports System.Reflection
Imports Bookmark_Manager

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the home that test.runsettings gives them, waiting for workers whose
''' results come back through this thread's messages, and a new main window on a new home.
''' </summary>
Public Module Helpers
    Public ReadOnly TestRoot As String = IO.Path.GetDirectoryName(Environment.GetEnvironmentVariable("HOME"))
    Public ReadOnly Home As String = IO.Path.Combine(TestRoot, "Application Data", "AlveRix", "Folder Bookmarks")
    Public ReadOnly DataDir As String = IO.Path.Combine(Home, "Data") & IO.Path.DirectorySeparatorChar

    ''' <summary>
    ''' Pumps this thread's messages until Done, so worker results posted to it arrive.
    ''' </summary>
    Public Sub WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do Until Done()
            If Now > Until Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Waits until the manager's bookmark loads, and any load they start, have come back.
    ''' </summary>
    Public Sub WaitLoaded(ByVal Mgr As BM_Manager)
        Dim Worker As ComponentModel.BackgroundWorker = GetType(BM_Manager).GetField("_LoadBM_BW", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Mgr)
        For i As Integer = 1 To 3
            WaitFor(Function() Not Worker.IsBusy)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' A fresh temporary folder with a trailing separator.
    ''' </summary>
    Public Function NewDir(ByVal Name As String) As String
        Dim Dir As String = IO.Path.Combine(TestRoot, "work", Name) & IO.Path.DirectorySeparatorChar
        If IO.Directory.Exists(Dir) Then IO.Directory.Delete(Dir, True)
        IO.Directory.CreateDirectory(Dir)
        Return Dir
    End Function

    ''' <summary>
    ''' Starts the main window on an empty home, as the program does, and waits for its first load.
    ''' </summary>
    Public Function StartFB(Optional ByVal KeepHome As Boolean = False) As Folder_Bookmarks.FB_Win
        Folder_Bookmarks.My.MyProject.Forms.FB_Win = Nothing
        If Not KeepHome AndAlso IO.Directory.Exists(Home) Then IO.Directory.Delete(Home, True)
        Dim Win As Folder_Bookmarks.FB_Win = Folder_Bookmarks.My.MyProject.Forms.FB_Win
        Win.Show()
        WaitLoaded(Win.BM_Mgr)
        Return Win
    End Function

    ''' <summary>
    ''' The names shown in a list view, in order.
    ''' </summary>
    Public Function Names(ByVal LV As ListView) As String()
        Return LV.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text).ToArray
    End Function
End Module

''' <summary>
''' Answers the message boxes a job shows, as its user would: a timer on the test's thread ticks
''' inside the box's modal loop, keeps the box's text and clicks the next given button (OK when
''' none is left).
''' </summary>
Public Class MsgBoxes
    Implements IDisposable
    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly Answers As Queue(Of String)
    Private ReadOnly Answered As New HashSet(Of Form)
    Private WithEvents Tick As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray Answers() As String)
        Me.Answers = New Queue(Of String)(Answers)
        Tick.Start()
    End Sub

    Private Sub Tick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tick.Tick
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Box.GetType.Name <> "MessageBoxForm" OrElse Not Box.Visible OrElse Not Answered.Add(Box) Then Continue For
            Shown.Add(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
            Dim Text As String = If(Answers.Count > 0, Answers.Dequeue, "OK")
            Box.Controls.OfType(Of Button).First(Function(Btn) Btn.Text.Replace("&", "") = Text).PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class
