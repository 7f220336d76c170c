<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJvWatchEvent
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJvWatchEvent))
        Me.btnEvent = New System.Windows.Forms.Button()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtOut = New System.Windows.Forms.TextBox()
        Me.btnTestEvent = New System.Windows.Forms.Button()
        Me.btnWaitFormOpen = New System.Windows.Forms.Button()
        Me.btnWaitFormClose = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.AxJVLink1 = New AxJVDTLabLib.AxJVLink()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.rdoTest07 = New System.Windows.Forms.RadioButton()
        Me.rdoTest06 = New System.Windows.Forms.RadioButton()
        Me.rdoTest05 = New System.Windows.Forms.RadioButton()
        Me.rdoTest04 = New System.Windows.Forms.RadioButton()
        Me.rdoTest03 = New System.Windows.Forms.RadioButton()
        Me.rdoTest02 = New System.Windows.Forms.RadioButton()
        Me.rdoTest01 = New System.Windows.Forms.RadioButton()
        Me.btnTestThread = New System.Windows.Forms.Button()
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEvent
        '
        Me.btnEvent.Location = New System.Drawing.Point(376, 196)
        Me.btnEvent.Name = "btnEvent"
        Me.btnEvent.Size = New System.Drawing.Size(128, 32)
        Me.btnEvent.TabIndex = 0
        Me.btnEvent.Text = "イベント受信開始"
        Me.btnEvent.UseVisualStyleBackColor = True
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(16, 236)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(524, 20)
        Me.lblVersion.TabIndex = 24
        Me.lblVersion.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(516, 196)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(128, 32)
        Me.btnClose.TabIndex = 25
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtOut
        '
        Me.txtOut.Location = New System.Drawing.Point(12, 8)
        Me.txtOut.Multiline = True
        Me.txtOut.Name = "txtOut"
        Me.txtOut.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtOut.Size = New System.Drawing.Size(628, 180)
        Me.txtOut.TabIndex = 26
        Me.txtOut.WordWrap = False
        '
        'btnTestEvent
        '
        Me.btnTestEvent.Location = New System.Drawing.Point(12, 196)
        Me.btnTestEvent.Name = "btnTestEvent"
        Me.btnTestEvent.Size = New System.Drawing.Size(128, 32)
        Me.btnTestEvent.TabIndex = 27
        Me.btnTestEvent.Text = "テストイベント発行"
        Me.btnTestEvent.UseVisualStyleBackColor = True
        '
        'btnWaitFormOpen
        '
        Me.btnWaitFormOpen.Location = New System.Drawing.Point(144, 196)
        Me.btnWaitFormOpen.Name = "btnWaitFormOpen"
        Me.btnWaitFormOpen.Size = New System.Drawing.Size(112, 32)
        Me.btnWaitFormOpen.TabIndex = 28
        Me.btnWaitFormOpen.Text = "ウェイトフォーム" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "表示"
        Me.btnWaitFormOpen.UseVisualStyleBackColor = True
        '
        'btnWaitFormClose
        '
        Me.btnWaitFormClose.Location = New System.Drawing.Point(260, 196)
        Me.btnWaitFormClose.Name = "btnWaitFormClose"
        Me.btnWaitFormClose.Size = New System.Drawing.Size(112, 32)
        Me.btnWaitFormClose.TabIndex = 29
        Me.btnWaitFormClose.Text = "ウェイトフォーム" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "閉じる"
        Me.btnWaitFormClose.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'AxJVLink1
        '
        Me.AxJVLink1.Enabled = True
        Me.AxJVLink1.Location = New System.Drawing.Point(448, 164)
        Me.AxJVLink1.Name = "AxJVLink1"
        Me.AxJVLink1.OcxState = CType(resources.GetObject("AxJVLink1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxJVLink1.Size = New System.Drawing.Size(192, 192)
        Me.AxJVLink1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtKey)
        Me.GroupBox1.Controls.Add(Me.rdoTest07)
        Me.GroupBox1.Controls.Add(Me.rdoTest06)
        Me.GroupBox1.Controls.Add(Me.rdoTest05)
        Me.GroupBox1.Controls.Add(Me.rdoTest04)
        Me.GroupBox1.Controls.Add(Me.rdoTest03)
        Me.GroupBox1.Controls.Add(Me.rdoTest02)
        Me.GroupBox1.Controls.Add(Me.rdoTest01)
        Me.GroupBox1.Controls.Add(Me.btnTestThread)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 268)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(620, 80)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "テストスレッド"
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(300, 56)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(308, 19)
        Me.txtKey.TabIndex = 39
        '
        'rdoTest07
        '
        Me.rdoTest07.AutoSize = True
        Me.rdoTest07.Location = New System.Drawing.Point(140, 56)
        Me.rdoTest07.Name = "rdoTest07"
        Me.rdoTest07.Size = New System.Drawing.Size(107, 16)
        Me.rdoTest07.TabIndex = 38
        Me.rdoTest07.Text = "馬体重発表通知"
        Me.rdoTest07.UseVisualStyleBackColor = True
        '
        'rdoTest06
        '
        Me.rdoTest06.AutoSize = True
        Me.rdoTest06.Location = New System.Drawing.Point(460, 36)
        Me.rdoTest06.Name = "rdoTest06"
        Me.rdoTest06.Size = New System.Drawing.Size(143, 16)
        Me.rdoTest06.TabIndex = 37
        Me.rdoTest06.Text = "天候馬場状態変更通知"
        Me.rdoTest06.UseVisualStyleBackColor = True
        '
        'rdoTest05
        '
        Me.rdoTest05.AutoSize = True
        Me.rdoTest05.Location = New System.Drawing.Point(300, 36)
        Me.rdoTest05.Name = "rdoTest05"
        Me.rdoTest05.Size = New System.Drawing.Size(119, 16)
        Me.rdoTest05.TabIndex = 36
        Me.rdoTest05.Text = "発走時刻変更通知"
        Me.rdoTest05.UseVisualStyleBackColor = True
        '
        'rdoTest04
        '
        Me.rdoTest04.AutoSize = True
        Me.rdoTest04.Location = New System.Drawing.Point(140, 36)
        Me.rdoTest04.Name = "rdoTest04"
        Me.rdoTest04.Size = New System.Drawing.Size(95, 16)
        Me.rdoTest04.TabIndex = 35
        Me.rdoTest04.Text = "払戻確定通知"
        Me.rdoTest04.UseVisualStyleBackColor = True
        '
        'rdoTest03
        '
        Me.rdoTest03.AutoSize = True
        Me.rdoTest03.Location = New System.Drawing.Point(460, 16)
        Me.rdoTest03.Name = "rdoTest03"
        Me.rdoTest03.Size = New System.Drawing.Size(95, 16)
        Me.rdoTest03.TabIndex = 34
        Me.rdoTest03.Text = "騎手変更通知"
        Me.rdoTest03.UseVisualStyleBackColor = True
        '
        'rdoTest02
        '
        Me.rdoTest02.AutoSize = True
        Me.rdoTest02.Location = New System.Drawing.Point(300, 16)
        Me.rdoTest02.Name = "rdoTest02"
        Me.rdoTest02.Size = New System.Drawing.Size(107, 16)
        Me.rdoTest02.TabIndex = 33
        Me.rdoTest02.Text = "コース変更通知"
        Me.rdoTest02.UseVisualStyleBackColor = True
        '
        'rdoTest01
        '
        Me.rdoTest01.AutoSize = True
        Me.rdoTest01.Checked = True
        Me.rdoTest01.Location = New System.Drawing.Point(140, 16)
        Me.rdoTest01.Name = "rdoTest01"
        Me.rdoTest01.Size = New System.Drawing.Size(155, 16)
        Me.rdoTest01.TabIndex = 32
        Me.rdoTest01.TabStop = True
        Me.rdoTest01.Text = "出走取消・競走除外通知"
        Me.rdoTest01.UseVisualStyleBackColor = True
        '
        'btnTestThread
        '
        Me.btnTestThread.Location = New System.Drawing.Point(4, 28)
        Me.btnTestThread.Name = "btnTestThread"
        Me.btnTestThread.Size = New System.Drawing.Size(128, 32)
        Me.btnTestThread.TabIndex = 31
        Me.btnTestThread.Text = "テストスレッド実行"
        Me.btnTestThread.UseVisualStyleBackColor = True
        '
        'frmJvWatchEvent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 365)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnWaitFormClose)
        Me.Controls.Add(Me.btnWaitFormOpen)
        Me.Controls.Add(Me.btnTestEvent)
        Me.Controls.Add(Me.txtOut)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.AxJVLink1)
        Me.Controls.Add(Me.btnEvent)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmJvWatchEvent"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "イベント受信"
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnEvent As System.Windows.Forms.Button
    Friend WithEvents AxJVLink1 As AxJVDTLabLib.AxJVLink
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtOut As System.Windows.Forms.TextBox
    Friend WithEvents btnTestEvent As System.Windows.Forms.Button
    Friend WithEvents btnWaitFormOpen As System.Windows.Forms.Button
    Friend WithEvents btnWaitFormClose As System.Windows.Forms.Button
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoTest07 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTest06 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTest05 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTest04 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTest03 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTest02 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTest01 As System.Windows.Forms.RadioButton
    Friend WithEvents btnTestThread As System.Windows.Forms.Button
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
End Class
