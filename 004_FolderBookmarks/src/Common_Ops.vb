''' <summary>
''' Shared helpers for path and file-name handling, for filtering characters out of user-entered
''' names, and for ASCII text conversion. The GetFileName overloads build on GetName and GetExt to
''' strip an extension from the final path segment.
''' </summary>
Module Common_Ops

    ''' <summary>
    ''' Returns the parent folder with a trailing backslash, or "C:\" if the lookup throws.
    ''' </summary>
    Function GetParentPath(ByVal Loc As String) As String
        Dim Path As String
        Try
            Path = My.Computer.FileSystem.GetParentPath(Loc) & "\"
        Catch
            Return "C:\"
        End Try
        Return Path
    End Function

    Function GetFileName(ByVal Loc As String, ByVal Ext As String) As String
        Dim Name As String = GetName(Loc)
        ' Removes Ext.Length characters from the end without checking that they match; e.g.
        ' "notes.txt" with ".txt" gives "notes".
        Return Name.Remove(Name.Length - Ext.Length, Ext.Length)
    End Function

    Function GetFileName(ByVal Loc As String) As String
        Dim Name As String = GetName(Loc)
        ' GetExt keeps the dot, so "a.b.txt" yields "a.b"; a name with no dot comes back whole.
        Dim Ext As String = GetExt(Name)
        Return Name.Remove(Name.Length - Ext.Length, Ext.Length)
    End Function

    Function GetName(ByVal Loc As String) As String
        Return My.Computer.FileSystem.GetName(Loc)
    End Function

    ''' <summary>
    ''' Also strips path separators and the colon, so the result is a single name segment.
    ''' </summary>
    Sub NameFilter(ByRef InName As String)
        InName = InName.Replace("|", "")
        InName = InName.Replace("*", "")
        InName = InName.Replace("<", "")
        InName = InName.Replace(">", "")
        InName = InName.Replace("?", "")
        InName = InName.Replace("\", "")
        InName = InName.Replace("/", "")
        InName = InName.Replace(":", "")
    End Sub

    ''' <summary>
    ''' Keeps \, / and : so that a full path survives.
    ''' </summary>
    Sub FullNameFilter(ByRef InName As String)
        InName = InName.Replace("|", "")
        InName = InName.Replace("*", "")
        InName = InName.Replace("<", "")
        InName = InName.Replace(">", "")
        InName = InName.Replace("?", "")
    End Sub

    Function GetExt(ByVal Name As String) As String
        For n As Integer = Name.Length - 1 To 0 Step -1
            ' n is zero-based but Mid is one-based, so the result starts at the dot itself.
            If Name(n) = "." Then Return Mid(Name, n + 1)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' This overload decodes bytes to text; in both overloads, ASCII turns non-ASCII characters
    ''' into '?'.
    ''' </summary>
    Function TexttoBytes(ByVal Data() As Byte) As String
        Return System.Text.Encoding.ASCII.GetString(Data)
    End Function

    Function TexttoBytes(ByVal Text As String) As Byte()
        Return System.Text.Encoding.ASCII.GetBytes(Text)
    End Function

    Function ReadText(ByVal File As String) As String
        Return My.Computer.FileSystem.ReadAllText(File)
    End Function

End Module
