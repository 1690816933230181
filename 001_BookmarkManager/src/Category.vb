''' <summary>
''' A category as BM_Manager's LoadCats returns it: index and name.
''' </summary>
Public Class Category
    Public Index As Integer
    Public Name As String
End Class
