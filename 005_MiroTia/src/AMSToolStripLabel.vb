' Tracks whether a mouse press is in progress on this label, using the shared control font. The
' mouse handlers share one flag: a button press sets it, and a release clears it. A move without
' exactly the left button held also clears it.
Imports VelraVo

Public Class AMSToolStripLabel
#Region "フィールド"
    ''' <summary>
    ''' Stays true from a MouseDown until the next MouseUp, or until a move arrives without exactly
    ''' the left button held.
    ''' </summary>
    Private _ClickFlg As Boolean = False
#End Region

    Public Sub New()
        MyBase.New()
        '呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。
        Me.Font = DRADEREXCtrlCmn.CtrlFont
        _ClickFlg = False

        AddHandler MouseDown, AddressOf MouseDownHandler
        AddHandler MouseUp, AddressOf MouseUpHandler
        AddHandler MouseMove, AddressOf MouseMoveHandler

    End Sub

    ''' <summary>
    ''' MouseDown event handler.
    ''' </summary>
    Private Sub MouseDownHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            ' Set for any button, not only the left.
            _ClickFlg = True
        Catch ex As Exception
            ' Errors are passed as text to Cmn.GsbError and not rethrown.
            Cmn.GsbError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' MouseUp event handler.
    ''' </summary>
    Private Sub MouseUpHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            _ClickFlg = False
        Catch ex As Exception
            Cmn.GsbError(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' MouseMove event handler.
    ''' </summary>
    Private Sub MouseMoveHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            ' The comparison is exact: holding left and right together gives Left Or Right, which
            ' differs from Left, so the flag is cleared.
            If e.Button <> MouseButtons.Left Then
                _ClickFlg = False
                Exit Sub
            End If
            If _ClickFlg = True Then
                Exit Sub
            End If

        Catch ex As Exception
            Cmn.GsbError(ex.ToString)
        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

End Class
