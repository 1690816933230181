Imports Xunit
Public Class Smoke
    <Fact> Sub Home()
        Assert.Equal("/tmp/folder-bookmarks-tests/home", Environment.GetEnvironmentVariable("HOME"))
        Assert.Equal("/tmp/folder-bookmarks-tests/home", My.Computer.FileSystem.SpecialDirectories.MyDocuments)
    End Sub
End Class
