''' <summary>
''' Build step of the setup: packs a folder into the FB_DATA.comp payload with Dir_Compiler.
''' Usage: Pack.exe FolderToPack OutFile
''' </summary>
Module Pack
    Sub Main(ByVal Args() As String)
        Dim New_Compiler As New Dir_Compiler
        New_Compiler.CompileDirData(Args(0), Args(1))
    End Sub
End Module
