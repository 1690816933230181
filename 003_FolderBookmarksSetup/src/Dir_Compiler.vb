Public Class Dir_Compiler
    Private Top_DC As Data_Compiler
    Public Sub New()
        Top_DC = New Data_Compiler
    End Sub
    Public Sub CompileDirData(Loc As String, OutFile As String)

        ' Any existing file at OutFile is replaced, not appended to.
        My.Computer.FileSystem.WriteAllBytes(OutFile, CompileDirData(Loc), False)

    End Sub

    Public Function CompileDirData(Loc As String) As Byte()
        Dim ReturnDC As New Data_Compiler

        For Each File In My.Computer.FileSystem.GetFiles(Loc, FileIO.SearchOption.SearchTopLevelOnly, New String() {})
            Dim Data() As Byte = My.Computer.FileSystem.ReadAllBytes(File)
            Dim Name As String = "DAT" & My.Computer.FileSystem.GetName(File) & ">"
            ReturnDC.AddData(AddMetaData(Name, Data))
        Next
        For Each Dir As String In My.Computer.FileSystem.GetDirectories(Loc, FileIO.SearchOption.SearchTopLevelOnly, New String() {})
            ' The trailing backslash keeps paths well formed in the nested call, whose whole
            ' packed result becomes this entry's payload.
            Dim DirData() As Byte = CompileDirData(Dir & "\")
            Dim Name As String = "DIR" & My.Computer.FileSystem.GetName(Dir) & ">"
            ReturnDC.AddData(AddMetaData(Name, DirData))
        Next

        Return ReturnDC.Compile

    End Function
    Private Function AddMetaData(Text As String, InData As Byte()) As Byte()
        ' ASCII gives one byte per character, so the name's length plus the payload's sizes the
        ' buffer: "DATa.txt>" with 2 data bytes gives 9 + 2 = 11 bytes.
        Dim OutBuff(Text.Length + InData.Length - 1) As Byte
        Dim ByteCode() As Byte = System.Text.Encoding.ASCII.GetBytes(Text)
        Array.Copy(ByteCode, OutBuff, ByteCode.Length)
        Array.Copy(InData, 0, OutBuff, ByteCode.Length, InData.Length)
        Return OutBuff
    End Function
    Public Sub Unpack(InFile As String, OutputLoc As String)
        Unpack(My.Computer.FileSystem.ReadAllBytes(InFile), OutputLoc)
    End Sub
    ''' <summary>
    ''' Names are appended straight to OutputLoc, so it must end with a path separator; Top_DC is
    ''' the instance field, reused on each call.
    ''' </summary>
    Public Sub Unpack(Data() As Byte, OutputLoc As String)
        Top_DC.Decompile(Data)
        For i As Integer = 0 To Top_DC.GetLength() - 1
            Dim LoadData() As Byte = Top_DC.GetData(i)
            ' DirCheck must run before GetName, because it removes the tag that would otherwise be
            ' read as part of the name.
            If DirCheck(LoadData) Then
                DecompileDirData(LoadData, OutputLoc)
            Else
                Dim Name As String = GetName(LoadData)
                My.Computer.FileSystem.WriteAllBytes(OutputLoc & Name, LoadData, False)
            End If
        Next
    End Sub
    Private Sub DecompileDirData(InData() As Byte, Loc As String)
        Dim NewDC As New Data_Compiler
        Dim DirName As String = GetName(InData)
        ' Loc is extended before recursing, so nested entries land inside the folder just created.
        Loc = Loc & DirName & "\"
        My.Computer.FileSystem.CreateDirectory(Loc)
        NewDC.Decompile(InData)

        For i As Integer = 0 To NewDC.GetLength - 1
            Dim NewData() As Byte = NewDC.GetData(i)
            If DirCheck(NewData) Then
                DecompileDirData(NewData, Loc)
            Else
                Dim Name As String = GetName(NewData)
                My.Computer.FileSystem.WriteAllBytes(Loc & Name, NewData, False)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Finds the first "&gt;", returns the bytes before it as the name and leaves only the bytes
    ''' after it in InData. For "a.txt&gt;" followed by 2 bytes, StopPoint is 6, the name is "a.txt"
    ''' and InData becomes the 2 bytes.
    ''' </summary>
    Private Function GetName(ByRef InData() As Byte) As String
        Dim StopPoint As Long = 0
        For i = 0 To 255 Or InData.Length - 1
            If InData(i) = Asc(">") Then
                StopPoint = i + 1
                Exit For
            End If
        Next
        Dim TempBuff(StopPoint - 2) As Byte
        Array.Copy(InData, TempBuff, StopPoint - 1)
        Dim OutName As String = New String(System.Text.Encoding.ASCII.GetChars(TempBuff))
        Dim TempBuff2(InData.Length - StopPoint - 1) As Byte
        Array.Copy(InData, StopPoint, TempBuff2, 0, InData.Length - StopPoint)
        InData = TempBuff2
        Return OutName
    End Function
    ''' <summary>
    ''' Expects at least three bytes; it always drops the first three, whatever they hold.
    ''' </summary>
    Private Function DirCheck(ByRef InData() As Byte) As Boolean
        Dim TS As String = New String(System.Text.Encoding.ASCII.GetChars(InData, 0, 3))
        Dim TempBuff(InData.Length - 4) As Byte
        Array.Copy(InData, 3, TempBuff, 0, TempBuff.Length)
        InData = TempBuff
        If TS = "DIR" Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
