''' <summary>
''' A Windows Forms button that takes the shared control font and adds itself to the given
''' container.
''' </summary>
Public Class AMSButton
    Inherits System.Windows.Forms.Button

    '***コンストラクタ Start***
    Public Sub New(ByVal cont As System.ComponentModel.IContainer)

        Me.Font = DRADEREXCtrlCmn.CtrlFont

        ' コントローラーとして使用するのでフォーム上配置時に必要
        cont.Add(Me)

    End Sub
    '***コンストラクタ End***

End Class
