''' <summary>
''' 区切り文字（項目名＋区切り文字＋値）の仕訳処理を行うクラス
''' </summary>
''' <remarks>
''' A line "label&lt;separator&gt;value" is a bracket line with an empty left bracket and the
''' separator as right bracket, so the work is done by Bracket.
''' </remarks>
Friend Class Separator
    Private _bracket As New Bracket

    Public WriteOnly Property Separator() As String
        Set(ByVal value As String)
            _bracket.BracketLeft = String.Empty
            _bracket.BracketRight = value
        End Set
    End Property
    Public WriteOnly Property Body() As String
        Set(ByVal value As String)
            _bracket.Body = value
        End Set
    End Property
    Public ReadOnly Property Pattern() As Pattern
        Get
            Return _bracket.Pattern
        End Get
    End Property
    Public Sub SetResult(ByRef value() As Result)
        _bracket.SetResult(value)
    End Sub
    Public Function GetResult() As Result()
        Return _bracket.GetResult()
    End Function

    Public Function Execute() As Boolean
        Return _bracket.Execute()
    End Function

End Class
