''' <summary>
''' One bookmark as BM_Manager hands it out and takes it in. CatIndex and CustIconIndex are -1 for
''' none; TargetExists, File and IconIndx are filled in by LoadBMs.
''' </summary>
Public Class BM_Item
    Public Index As Integer
    Public Name As String
    Public TargetLoc As String
    Public CatIndex As Integer = -1
    Public CustIconIndex As Integer = -1
    Public Custom_Icon As Image
    Public TargetExists As Boolean
    Public File As Boolean
    Public IconIndx As Integer
End Class
