Public Class AMSCheckBox
    Inherits System.Windows.Forms.CheckBox

    '***コンストラクタ Start***
    ''' <summary>
    ''' デフォルトコンストラクタ
    ''' </summary>
    Public Sub New()

        Me.Font = DRADEREXCtrlCmn.CtrlFont

    End Sub
    '***コンストラクタ End***

End Class
