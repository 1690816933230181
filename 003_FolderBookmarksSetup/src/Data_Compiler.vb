''' <summary>
''' Packs a list of byte blocks into one array and reads them back. Each block is stored as its
''' length (4 bytes, little-endian) followed by its bytes.
''' </summary>
Public Class Data_Compiler
    Private Blocks As New List(Of Byte())

    Public Sub AddData(ByVal Data() As Byte)
        Blocks.Add(Data)
    End Sub

    Public Function Compile() As Byte()
        Dim Stm As New IO.MemoryStream
        For Each Block As Byte() In Blocks
            Stm.Write(BitConverter.GetBytes(Block.Length), 0, 4)
            Stm.Write(Block, 0, Block.Length)
        Next
        Return Stm.ToArray
    End Function

    ''' <summary>
    ''' Replaces the blocks held with those packed in Data.
    ''' </summary>
    Public Sub Decompile(ByVal Data() As Byte)
        Blocks.Clear()
        Dim Pos As Integer = 0
        Do While Pos < Data.Length
            Dim Block(BitConverter.ToInt32(Data, Pos) - 1) As Byte
            Array.Copy(Data, Pos + 4, Block, 0, Block.Length)
            Blocks.Add(Block)
            Pos += 4 + Block.Length
        Loop
    End Sub

    Public Function GetLength() As Integer
        Return Blocks.Count
    End Function

    Public Function GetData(ByVal i As Integer) As Byte()
        Return Blocks(i)
    End Function
End Class
