<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJvLinkSokuhouDll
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJvLinkSokuhouDll))
        Me.btnEnd = New System.Windows.Forms.Button
        Me.AxJVLink1 = New AxJVDTLabLib.AxJVLink
        Me.prgDownload = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.lblDownloadCountString = New System.Windows.Forms.Label
        Me.btnExecute = New System.Windows.Forms.Button
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblKaisaiDate = New System.Windows.Forms.Label
        Me.txtKaisaiData = New MiroTia.DRADEREXDateBox
        Me.chkAutoSokuhou = New MiroTia.AMSCheckBox
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(376, 72)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(164, 36)
        Me.btnEnd.TabIndex = 4
        Me.btnEnd.Text = "閉じる"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'AxJVLink1
        '
        Me.AxJVLink1.Enabled = True
        Me.AxJVLink1.Location = New System.Drawing.Point(164, 649)
        Me.AxJVLink1.Name = "AxJVLink1"
        Me.AxJVLink1.OcxState = CType(resources.GetObject("AxJVLink1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxJVLink1.Size = New System.Drawing.Size(176, 36)
        Me.AxJVLink1.TabIndex = 0
        Me.AxJVLink1.Visible = False
        '
        'prgDownload
        '
        Me.prgDownload.Location = New System.Drawing.Point(12, 36)
        Me.prgDownload.Name = "prgDownload"
        Me.prgDownload.Size = New System.Drawing.Size(528, 24)
        Me.prgDownload.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ダウンロード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'lblDownloadCountString
        '
        Me.lblDownloadCountString.Location = New System.Drawing.Point(400, 12)
        Me.lblDownloadCountString.Name = "lblDownloadCountString"
        Me.lblDownloadCountString.Size = New System.Drawing.Size(140, 20)
        Me.lblDownloadCountString.TabIndex = 1
        Me.lblDownloadCountString.Text = "1234567890/1234567890"
        Me.lblDownloadCountString.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnExecute
        '
        Me.btnExecute.Location = New System.Drawing.Point(204, 72)
        Me.btnExecute.Name = "btnExecute"
        Me.btnExecute.Size = New System.Drawing.Size(164, 36)
        Me.btnExecute.TabIndex = 3
        Me.btnExecute.Text = "実行"
        Me.btnExecute.UseVisualStyleBackColor = True
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(16, 124)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(524, 20)
        Me.lblVersion.TabIndex = 23
        Me.lblVersion.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKaisaiDate
        '
        Me.lblKaisaiDate.Location = New System.Drawing.Point(174, 12)
        Me.lblKaisaiDate.Name = "lblKaisaiDate"
        Me.lblKaisaiDate.Size = New System.Drawing.Size(52, 20)
        Me.lblKaisaiDate.TabIndex = 24
        Me.lblKaisaiDate.Text = "開催日"
        Me.lblKaisaiDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtKaisaiData
        '
        Me.txtKaisaiData.CustomFormat = "   yyyy / MM / dd"
        Me.txtKaisaiData.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKaisaiData.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtKaisaiData.FormatEdit = System.Windows.Forms.DateTimePickerFormat.Short
        Me.txtKaisaiData.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKaisaiData.Location = New System.Drawing.Point(230, 11)
        Me.txtKaisaiData.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.txtKaisaiData.Name = "txtKaisaiData"
        Me.txtKaisaiData.Size = New System.Drawing.Size(160, 19)
        Me.txtKaisaiData.TabIndex = 25
        '
        'chkAutoSokuhou
        '
        Me.chkAutoSokuhou.AutoSize = True
        Me.chkAutoSokuhou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.chkAutoSokuhou.Location = New System.Drawing.Point(16, 84)
        Me.chkAutoSokuhou.Name = "chkAutoSokuhou"
        Me.chkAutoSokuhou.Size = New System.Drawing.Size(144, 16)
        Me.chkAutoSokuhou.TabIndex = 26
        Me.chkAutoSokuhou.Text = "速報を自動で受信する"
        Me.chkAutoSokuhou.UseVisualStyleBackColor = True
        '
        'frmJvLinkSokuhouDll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkAutoSokuhou)
        Me.Controls.Add(Me.txtKaisaiData)
        Me.Controls.Add(Me.lblKaisaiDate)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btnExecute)
        Me.Controls.Add(Me.lblDownloadCountString)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.prgDownload)
        Me.Controls.Add(Me.AxJVLink1)
        Me.Controls.Add(Me.btnEnd)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmJvLinkSokuhouDll"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "速報取得メニュー"
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents AxJVLink1 As AxJVDTLabLib.AxJVLink
    Friend WithEvents prgDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblDownloadCountString As System.Windows.Forms.Label
    Friend WithEvents btnExecute As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblKaisaiDate As System.Windows.Forms.Label
    Friend WithEvents txtKaisaiData As MiroTia.DRADEREXDateBox
    Friend WithEvents chkAutoSokuhou As MiroTia.AMSCheckBox
End Class
