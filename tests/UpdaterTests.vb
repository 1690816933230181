Imports Xunit

''' <summary>
''' Folder Bookmarks' Check for Updates against a version file served on 127.0.0.1, and when no
''' server answers.
''' </summary>
Public Class UpdaterTests
    Private Function UpdatingWindowOpen() As Boolean
        ' The progress window is found by its title.
        Return Application.OpenForms.Cast(Of Form).Any(Function(Win) Win.Text = "Updating...")
    End Function

    ''' <summary>
    ''' Checks for updates from Folder Bookmarks' Options menu against a version file offering
    ''' Offered, answering each message box with Answer.
    ''' </summary>
    Private Function Check(ByVal Offered As String, ByVal Answer As String) As String
        Using Listener As New Net.HttpListener
            Listener.Prefixes.Add("http://127.0.0.1:8766/")
            Listener.Start()
            ' The listener answers one request only: a version line and a download line.
            Listener.BeginGetContext(Sub(Result)
                                         Dim Context As Net.HttpListenerContext = Listener.EndGetContext(Result)
                                         Dim Body() As Byte = Text.Encoding.ASCII.GetBytes(Offered & vbCrLf & "http://127.0.0.1:8766/Setup.exe" & vbCrLf)
                                         Context.Response.OutputStream.Write(Body, 0, Body.Length)
                                         Context.Response.Close()
                                     End Sub, Nothing)
            Dim FB As Folder_Bookmarks.FB_Win = StartFB()
            ' Check for Updates reads its address from this setting, so it contacts the local
            ' listener.
            Folder_Bookmarks.My.MySettings.Default("UpdateURL") = "http://127.0.0.1:8766/Ver.txt"
            Using Boxes As New MsgBoxes(Answer)
                FB.Update_MI.PerformClick()
                WaitFor(Function() Not UpdatingWindowOpen())
                ' Each check must show exactly one message box.
                Return Boxes.Shown.Single
            End Using
        End Using
    End Function

    <Fact>
    Sub OnlyANewerVersionIsOffered()
        Assert.Equal("Folder Bookmarks 2.1.0.2 is available." & vbCrLf & "Would you like to download it?", Check("2.1.0.2", "No"))
        Assert.Equal("Folder Bookmarks 10.0.0.0 is available." & vbCrLf & "Would you like to download it?", Check("10.0.0.0", "No"))
        Assert.Equal("You already have the latest version of Folder Bookmarks", Check("2.1.0.1", "OK"))
        Assert.Equal("You already have the latest version of Folder Bookmarks", Check("2.0.9.9", "OK"))
    End Sub

    <Fact>
    Sub StoppedServerIsLoggedAndTheProgressWindowCloses()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        ' No listener answers on this port, so the request fails.
        Folder_Bookmarks.My.MySettings.Default("UpdateURL") = "http://127.0.0.1:8767/Ver.txt"
        FB.Update_MI.PerformClick()
        Assert.True(UpdatingWindowOpen())
        WaitFor(Function() Not UpdatingWindowOpen())
        Assert.Contains("WebException", IO.File.ReadAllText(DataDir & "Error_log.txt"))
        ' The log entry begins with the program's name and version.
        Assert.StartsWith("<Folder Bookmarks - 2.1.0.1>", IO.File.ReadAllText(DataDir & "Error_log.txt"))
        Assert.True(FB.Visible)
    End Sub
End Class
