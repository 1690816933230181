Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Public Class Icon_Manager
    ''' <summary>
    ''' Lower-case with a leading dot, the same form GetExt returns.
    ''' </summary>
    Shared Function GetImageExtList() As List(Of String)
        Dim CurList As New List(Of String)
        With CurList
            .Add(".png")
            .Add(".jpg")
            .Add(".jpeg")
            .Add(".bmp")
            .Add(".gif")
        End With
        Return CurList
    End Function
    ''' <summary>
    ''' Scales so the longer side equals Size, keeps the aspect ratio, and centres the shorter side
    ''' on a Size x Size canvas. Example: 64x32 at Size 32 gives a factor of 2, 32x16, drawn at (0, 8).
    ''' </summary>
    Shared Function GetIcon(ByVal Image As Image, ByVal Size As Integer) As Image
        'Get scale difference ratio of biggest side
        Dim ScalingFactor As Single
        If Image.Width > Image.Height Then
            ScalingFactor = CSng(Image.Width / Size)
        Else
            ScalingFactor = CSng(Image.Height / Size)
        End If
        Dim ScaledImage As New Bitmap(CInt(Image.Width / ScalingFactor), CInt(Image.Height / ScalingFactor))
        Dim ScaleGraph As Graphics = Graphics.FromImage(ScaledImage)
        ScaleGraph.InterpolationMode = InterpolationMode.High
        ScaleGraph.DrawImage(Image, 0, 0, ScaledImage.Width, ScaledImage.Height)
        ScaleGraph.Dispose()
        'Center the image in a standard canvas
        Dim CentredImage As New Bitmap(Size, Size)
        Dim CenterGraph As Graphics = Graphics.FromImage(CentredImage)
        Dim DrawPoint As New Point
        If Image.Width > Image.Height Then
            DrawPoint.X = 0
            DrawPoint.Y = CInt((Size - ScaledImage.Height) / 2)
        Else
            DrawPoint.X = CInt((Size - ScaledImage.Width) / 2)
            DrawPoint.Y = 0
        End If
        CenterGraph.DrawImage(ScaledImage, DrawPoint)
        CenterGraph.Dispose()
        ScaledImage.Dispose()
        Return CentredImage
    End Function
End Class
