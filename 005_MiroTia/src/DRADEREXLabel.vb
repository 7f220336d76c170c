' Label preset with a silver background, a fixed size, the shared font from DRADEREXCtrlCmn and
' double buffering. The container constructor also adds the label to the container it is given.
Partial Public Class DRADEREXLabel
    Inherits System.Windows.Forms.Label

    '***コンストラクタ Start***
    ''' <summary>
    ''' デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BackColor = System.Drawing.Color.Silver
        ' With AutoSize off, the size set in the designer is kept when the text changes.
        Me.AutoSize = False
        Me.Font = DRADEREXCtrlCmn.CtrlFont
        Me.DoubleBuffered = True

    End Sub

    Public Sub New(ByVal cont As System.ComponentModel.IContainer)

        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BackColor = System.Drawing.Color.Silver
        Me.AutoSize = False
        Me.Font = DRADEREXCtrlCmn.CtrlFont
        Me.DoubleBuffered = True

        ' コントローラーとして使用するのでフォーム上配置時に必要
        cont.Add(Me)

    End Sub
    '***コンストラクタ End***

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

End Class
