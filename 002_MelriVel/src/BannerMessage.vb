''' <summary>
''' Wraps a string so a plain string converts implicitly to a banner message, and two messages join
''' by concatenating their text.
''' </summary>
Public Class BannerMessage
    Public Property Message As String

    Public Sub New()
    End Sub

    Public Sub New(msg As String)
        Message = msg
    End Sub

    Public Overloads Shared Widening Operator CType(ByVal value As String) As BannerMessage
        Return New BannerMessage(value)
    End Operator

    Public Overrides Function ToString() As String
        Return Message
    End Function

    ''' <summary>
    ''' A Nothing operand throws here, because its Message is read without a check.
    ''' </summary>
    Public Overloads Shared Operator +(ByVal s1 As BannerMessage,
                                   ByVal s2 As BannerMessage) As BannerMessage

        Return New BannerMessage(s1.Message + s2.Message)
    End Operator
End Class
