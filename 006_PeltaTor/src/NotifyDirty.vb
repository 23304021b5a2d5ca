''' <summary>
''' Keeps one shared NotifyDirty whose public delegate any subscriber may set; callers reach it
''' through GetInstance and call Dirty, which runs the delegate only when one is assigned.
''' </summary>
Friend Delegate Sub DirtyHandler()

''' <summary>
''' ダーティー状態変更のNotify用シングルトンクラス
''' </summary>
Friend Class NotifyDirty
    ''' <summary>
    ''' Only one handler is held: assigning replaces any earlier one.
    ''' </summary>
    Public dirtyDelegate As DirtyHandler

    Private Shared _singleton As New NotifyDirty

#Region "コンストラクタ"
    Private Sub New()
        dirtyDelegate = Nothing
    End Sub
#End Region

#Region "GetInstance"
    Public Shared Function GetInstance() As NotifyDirty
        Return _singleton
    End Function
#End Region

#Region "Dirty"
    Public Sub Dirty()
        If dirtyDelegate IsNot Nothing Then
            dirtyDelegate()
        End If
    End Sub
#End Region

End Class
