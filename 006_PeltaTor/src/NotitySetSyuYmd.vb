''' <summary>
''' Keeps one shared NotitySetSyuYmd whose public delegate any subscriber may set; callers reach it
''' through GetInstance and call SetSyuYmd, which runs the delegate only when one is assigned.
''' </summary>
Friend Delegate Sub SetSyuYmdHandler()

Friend Class NotitySetSyuYmd
    ''' <summary>
    ''' Only one handler is held: assigning replaces any earlier one.
    ''' </summary>
    Public setSyuYmdDelegate As SetSyuYmdHandler

    Private Shared _singleton As New NotitySetSyuYmd

#Region "コンストラクタ"
    Private Sub New()
        setSyuYmdDelegate = Nothing
    End Sub
#End Region

#Region "GetInstance"
    Public Shared Function GetInstance() As NotitySetSyuYmd
        Return _singleton
    End Function
#End Region

#Region "setSyuYmd"
    Public Sub SetSyuYmd()
        If setSyuYmdDelegate IsNot Nothing Then
            setSyuYmdDelegate()
        End If
    End Sub
#End Region

End Class
