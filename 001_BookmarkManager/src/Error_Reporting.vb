Namespace Error_Reporting
    ''' <summary>
    ''' What an OnError handler receives: the exception and any values that help to explain it.
    ''' </summary>
    Public Class ErrorData
        Public Ex As Exception
        Public OtherInfo As String
        Public DataVals As New List(Of String)
    End Class
End Namespace
