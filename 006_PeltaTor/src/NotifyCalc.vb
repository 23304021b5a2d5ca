''' <summary>
''' Keeps one shared NotifyCalc whose public delegate any subscriber may set; callers reach it
''' through GetInstance and call Calc, which runs the delegate only when one is assigned.
''' </summary>
Friend Delegate Sub CalcHandler()

''' <summary>
''' 再計算依頼のNotify用シングルトンクラス
''' </summary>
Friend Class NotifyCalc
    ''' <summary>
    ''' Only one handler is held: assigning replaces any earlier one.
    ''' </summary>
    Public calcDelegate As CalcHandler

    Private Shared _singleton As New NotifyCalc

#Region "コンストラクタ"
    Private Sub New()
        calcDelegate = Nothing
    End Sub
#End Region

#Region "GetInstance"
    Public Shared Function GetInstance() As NotifyCalc
        Return _singleton
    End Function
#End Region

#Region "Calc"
    Public Sub Calc()
        If calcDelegate IsNot Nothing Then
            calcDelegate()
        End If
    End Sub
#End Region

End Class
