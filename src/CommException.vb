Class CommException
    Inherits ApplicationException
    ' 응용프로그램 내에서 필요한 사용자 정의 예외사항

    Public Sub New(ByVal Reason As String)
        ' Reason is stored unchanged as the exception's Message, with no inner exception attached.
        MyBase.New(Reason)
    End Sub

End Class
