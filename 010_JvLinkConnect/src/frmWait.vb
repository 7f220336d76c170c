''' <summary>
''' Wait form that the user cannot close, with an optional cancel button that sets the Cancel flag
''' and asks the assigned BackgroundWorker to cancel. CancelBtn and BackWorkerl must be set before
''' the form loads, because Load reads CancelBtn and resets Cancel to False, and the click handler
''' calls the worker.
''' </summary>
Public Class frmWait

    Private MblnCancel As Boolean
    Private MblnCancelBtn As Boolean = True
    Private MobjBackgroundWorker As System.ComponentModel.BackgroundWorker


    Public Property Cancel() As Boolean
        Get
            Return MblnCancel
        End Get
        Set(ByVal Value As Boolean)
            MblnCancel = Value
        End Set
    End Property

    Public Property BackWorkerl() As System.ComponentModel.BackgroundWorker
        Get
            Return MobjBackgroundWorker
        End Get
        Set(value As System.ComponentModel.BackgroundWorker)
            MobjBackgroundWorker = value
        End Set
    End Property

    Public Property CancelBtn() As Boolean
        Get
            Return MblnCancelBtn
        End Get
        Set(value As Boolean)
            MblnCancelBtn = value
        End Set
    End Property

    Private Sub frmWait_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'ユーザーによる終了の場合、クローズしない
        If e.CloseReason = CloseReason.UserClosing Then
            ' Only closes by the user are blocked; Close() called from code still goes through, so
            ' the caller must close the form itself when the work ends.
            e.Cancel = True
        End If
    End Sub
    Private Sub frmDBS0000_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '終了フラグを初期化
        MblnCancel = False

        ' CancelBtn is read only here, so changing it after the form has loaded does not show or
        ' hide the button.
        If MblnCancelBtn Then
            Me.btnCancel.Visible = True
        Else
            Me.btnCancel.Visible = False
        End If

        Me.Refresh()
    End Sub

    '***************
    'キャンセルボタン
    '***************
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Callers that poll Cancel also see the request. CancelAsync requires the worker's
        ' WorkerSupportsCancellation to be True.
        MblnCancel = True

        'バックグラウンド処理をキャンセルする
        MobjBackgroundWorker.CancelAsync()
    End Sub
End Class
