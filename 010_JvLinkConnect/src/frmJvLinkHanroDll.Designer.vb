<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJvLinkHanroDll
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJvLinkHanroDll))
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.prgDownload = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.lblDownloadCountString = New System.Windows.Forms.Label()
        Me.btnExecute = New System.Windows.Forms.Button()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.txtStartData = New MiroTia.DRADEREXDateBox()
        Me.txtEndData = New MiroTia.DRADEREXDateBox()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.AxJVLink1 = New AxJVDTLabLib.AxJVLink()
        Me.lblDownLoadMode = New System.Windows.Forms.Label()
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
        'lblStartDate
        '
        Me.lblStartDate.Location = New System.Drawing.Point(174, 12)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(52, 20)
        Me.lblStartDate.TabIndex = 24
        Me.lblStartDate.Text = "開始日"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStartData
        '
        Me.txtStartData.CustomFormat = "   yyyy / MM / dd"
        Me.txtStartData.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtStartData.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtStartData.FormatEdit = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.txtStartData.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartData.Location = New System.Drawing.Point(230, 11)
        Me.txtStartData.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.txtStartData.Name = "txtStartData"
        Me.txtStartData.Size = New System.Drawing.Size(160, 19)
        Me.txtStartData.TabIndex = 25
        '
        'txtEndData
        '
        Me.txtEndData.CustomFormat = "   yyyy / MM / dd"
        Me.txtEndData.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEndData.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtEndData.FormatEdit = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.txtEndData.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndData.Location = New System.Drawing.Point(12, 88)
        Me.txtEndData.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.txtEndData.Name = "txtEndData"
        Me.txtEndData.Size = New System.Drawing.Size(160, 19)
        Me.txtEndData.TabIndex = 26
        '
        'lblEndDate
        '
        Me.lblEndDate.Location = New System.Drawing.Point(16, 64)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(52, 20)
        Me.lblEndDate.TabIndex = 27
        Me.lblEndDate.Text = "終了日"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AxJVLink1
        '
        Me.AxJVLink1.Enabled = True
        Me.AxJVLink1.Location = New System.Drawing.Point(228, 897)
        Me.AxJVLink1.Name = "AxJVLink1"
        Me.AxJVLink1.OcxState = CType(resources.GetObject("AxJVLink1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxJVLink1.Size = New System.Drawing.Size(176, 36)
        Me.AxJVLink1.TabIndex = 0
        Me.AxJVLink1.Visible = False
        '
        'lblDownLoadMode
        '
        Me.lblDownLoadMode.Location = New System.Drawing.Point(76, 64)
        Me.lblDownLoadMode.Name = "lblDownLoadMode"
        Me.lblDownLoadMode.Size = New System.Drawing.Size(128, 20)
        Me.lblDownLoadMode.TabIndex = 28
        Me.lblDownLoadMode.Text = "通常orセットアップ"
        Me.lblDownLoadMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmJvLinkHanroDll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDownLoadMode)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.txtEndData)
        Me.Controls.Add(Me.txtStartData)
        Me.Controls.Add(Me.lblStartDate)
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
        Me.Name = "frmJvLinkHanroDll"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "坂路取得"
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents AxJVLink1 As AxJVDTLabLib.AxJVLink
    Friend WithEvents prgDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblDownloadCountString As System.Windows.Forms.Label
    Friend WithEvents btnExecute As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents txtStartData As MiroTia.DRADEREXDateBox
    Friend WithEvents txtEndData As MiroTia.DRADEREXDateBox
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblDownLoadMode As System.Windows.Forms.Label
End Class
