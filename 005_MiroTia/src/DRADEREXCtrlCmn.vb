'*********************************************
'   フォーム共通宣言モジュール
'*********************************************
Option Strict On
Option Explicit On

Public Module DRADEREXCtrlCmn
    Private _ctrlFont As New Font("ＭＳ ゴシック", 9)
    ''' <summary>
    ''' Shared font read by the date box and label constructors; a new value reaches only controls
    ''' built afterwards.
    ''' </summary>
    Public Property CtrlFont() As Font
        Get
            Return _ctrlFont
        End Get
        Set(ByVal value As Font)
            _ctrlFont = value
        End Set
    End Property

End Module
