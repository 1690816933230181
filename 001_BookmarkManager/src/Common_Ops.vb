''' <summary>
''' Helpers that split a file location into folder, name and extension, strip characters from names,
''' convert between text and ASCII bytes, and read a whole text file. Both GetFileName overloads
''' build on GetName, and the one without an extension asks GetExt for it.
''' </summary>
Public Module Common_Ops
    Function GetParentPath(ByVal Loc As String) As String
        Try
            ' The trailing backslash lets callers append a file name directly; any failure falls
            ' back to C:\.
            Return My.Computer.FileSystem.GetParentPath(Loc) & "\"
        Catch ex As Exception
            Return "C:\"
        End Try
    End Function
    Function GetFileName(ByVal Loc As String, ByVal Ext As String) As String
        Dim Temp As String = GetName(Loc)
        ' Ext must be no longer than the name; for example "5.png" with ".png" gives "5".
        Return Temp.Remove(Temp.Length - Ext.Length, Ext.Length)
    End Function
    Function GetFileName(ByVal Loc As String) As String
        Dim Temp As String = GetName(Loc)
        Dim Ext As String = GetExt(Temp)
        Return Temp.Remove(Temp.Length - Ext.Length, Ext.Length)
    End Function
    Function GetName(ByVal Loc As String) As String
        Return My.Computer.FileSystem.GetName(Loc)
    End Function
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
    ''' Unlike NameFilter, this keeps slashes and colons so a full path survives.
    ''' </summary>
    Sub FullNameFilter(ByRef InName As String)
        InName = InName.Replace("|", "")
        InName = InName.Replace("*", "")
        InName = InName.Replace("<", "")
        InName = InName.Replace(">", "")
        InName = InName.Replace("?", "")
    End Sub
    Function GetExt(ByVal Name As String) As String
        For CurCharIndx As Integer = Name.Length - 1 To 0 Step -1
            ' Mid is 1-based, so the result starts at the last dot: "a.b.png" gives ".png", and a
            ' name with no dot gives "".
            If Name.Chars(CurCharIndx) = "." Then Return Mid(Name, CurCharIndx + 1)
        Next
        Return ""
    End Function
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
