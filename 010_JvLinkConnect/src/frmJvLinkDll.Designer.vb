<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJvLinkDll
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJvLinkDll))
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.btnJvInit = New System.Windows.Forms.Button()
        Me.btnJvDataNormal = New System.Windows.Forms.Button()
        Me.prgDownload = New System.Windows.Forms.ProgressBar()
        Me.prgImport = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnJvDataThisWeek = New System.Windows.Forms.Button()
        Me.btnJvDataSetUp = New System.Windows.Forms.Button()
        Me.btnJvGameFuku = New System.Windows.Forms.Button()
        Me.btnJvCourse = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.btnGcCollect = New System.Windows.Forms.Button()
        Me.lblImportCountString = New System.Windows.Forms.Label()
        Me.lblDownloadCountString = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.AxJVLink1 = New AxJVDTLabLib.AxJVLink()
        Me.btnDataTransfer = New System.Windows.Forms.Button()
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(376, 248)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(164, 36)
        Me.btnEnd.TabIndex = 11
        Me.btnEnd.Text = "閉じる"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'btnJvInit
        '
        Me.btnJvInit.Location = New System.Drawing.Point(376, 136)
        Me.btnJvInit.Name = "btnJvInit"
        Me.btnJvInit.Size = New System.Drawing.Size(164, 36)
        Me.btnJvInit.TabIndex = 10
        Me.btnJvInit.Text = "JV-Link設定"
        Me.btnJvInit.UseVisualStyleBackColor = True
        '
        'btnJvDataNormal
        '
        Me.btnJvDataNormal.Location = New System.Drawing.Point(12, 136)
        Me.btnJvDataNormal.Name = "btnJvDataNormal"
        Me.btnJvDataNormal.Size = New System.Drawing.Size(164, 36)
        Me.btnJvDataNormal.TabIndex = 4
        Me.btnJvDataNormal.Text = "通常データ　読み込み"
        Me.btnJvDataNormal.UseVisualStyleBackColor = True
        '
        'prgDownload
        '
        Me.prgDownload.Location = New System.Drawing.Point(12, 36)
        Me.prgDownload.Name = "prgDownload"
        Me.prgDownload.Size = New System.Drawing.Size(528, 24)
        Me.prgDownload.TabIndex = 1
        '
        'prgImport
        '
        Me.prgImport.Location = New System.Drawing.Point(12, 92)
        Me.prgImport.Name = "prgImport"
        Me.prgImport.Size = New System.Drawing.Size(528, 24)
        Me.prgImport.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ダウンロード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(164, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "読み込み"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnJvDataThisWeek
        '
        Me.btnJvDataThisWeek.Location = New System.Drawing.Point(12, 192)
        Me.btnJvDataThisWeek.Name = "btnJvDataThisWeek"
        Me.btnJvDataThisWeek.Size = New System.Drawing.Size(164, 36)
        Me.btnJvDataThisWeek.TabIndex = 5
        Me.btnJvDataThisWeek.Text = "今週データ　読み込み"
        Me.btnJvDataThisWeek.UseVisualStyleBackColor = True
        '
        'btnJvDataSetUp
        '
        Me.btnJvDataSetUp.Location = New System.Drawing.Point(12, 248)
        Me.btnJvDataSetUp.Name = "btnJvDataSetUp"
        Me.btnJvDataSetUp.Size = New System.Drawing.Size(164, 36)
        Me.btnJvDataSetUp.TabIndex = 6
        Me.btnJvDataSetUp.Text = "セットアップデータ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "読み込み"
        Me.btnJvDataSetUp.UseVisualStyleBackColor = True
        '
        'btnJvGameFuku
        '
        Me.btnJvGameFuku.Location = New System.Drawing.Point(196, 136)
        Me.btnJvGameFuku.Name = "btnJvGameFuku"
        Me.btnJvGameFuku.Size = New System.Drawing.Size(164, 36)
        Me.btnJvGameFuku.TabIndex = 7
        Me.btnJvGameFuku.Text = "勝負服画像　更新"
        Me.btnJvGameFuku.UseVisualStyleBackColor = True
        '
        'btnJvCourse
        '
        Me.btnJvCourse.Location = New System.Drawing.Point(196, 192)
        Me.btnJvCourse.Name = "btnJvCourse"
        Me.btnJvCourse.Size = New System.Drawing.Size(164, 36)
        Me.btnJvCourse.TabIndex = 8
        Me.btnJvCourse.Text = "コース画像　更新"
        Me.btnJvCourse.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'btnGcCollect
        '
        Me.btnGcCollect.Location = New System.Drawing.Point(196, 248)
        Me.btnGcCollect.Name = "btnGcCollect"
        Me.btnGcCollect.Size = New System.Drawing.Size(164, 36)
        Me.btnGcCollect.TabIndex = 9
        Me.btnGcCollect.Text = "最適化"
        Me.btnGcCollect.UseVisualStyleBackColor = True
        '
        'lblImportCountString
        '
        Me.lblImportCountString.Location = New System.Drawing.Point(280, 68)
        Me.lblImportCountString.Name = "lblImportCountString"
        Me.lblImportCountString.Size = New System.Drawing.Size(260, 20)
        Me.lblImportCountString.TabIndex = 21
        Me.lblImportCountString.Text = "12345678901234567890/12345678901234567890"
        Me.lblImportCountString.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDownloadCountString
        '
        Me.lblDownloadCountString.Location = New System.Drawing.Point(280, 12)
        Me.lblDownloadCountString.Name = "lblDownloadCountString"
        Me.lblDownloadCountString.Size = New System.Drawing.Size(260, 20)
        Me.lblDownloadCountString.TabIndex = 20
        Me.lblDownloadCountString.Text = "12345678901234567890/12345678901234567890"
        Me.lblDownloadCountString.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(16, 300)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(524, 20)
        Me.lblVersion.TabIndex = 22
        Me.lblVersion.Text = "注意：JRA-VAN Data Lab. JV-Linkバージョン 4.5.0 以上が必要です。"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AxJVLink1
        '
        Me.AxJVLink1.Enabled = True
        Me.AxJVLink1.Location = New System.Drawing.Point(408, 320)
        Me.AxJVLink1.Name = "AxJVLink1"
        Me.AxJVLink1.OcxState = CType(resources.GetObject("AxJVLink1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxJVLink1.Size = New System.Drawing.Size(176, 36)
        Me.AxJVLink1.TabIndex = 0
        Me.AxJVLink1.Visible = False
        '
        'btnDataTransfer
        '
        Me.btnDataTransfer.Location = New System.Drawing.Point(376, 192)
        Me.btnDataTransfer.Name = "btnDataTransfer"
        Me.btnDataTransfer.Size = New System.Drawing.Size(164, 36)
        Me.btnDataTransfer.TabIndex = 23
        Me.btnDataTransfer.Text = "データ移行"
        Me.btnDataTransfer.UseVisualStyleBackColor = True
        '
        'frmJvLinkDll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 328)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDataTransfer)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblImportCountString)
        Me.Controls.Add(Me.lblDownloadCountString)
        Me.Controls.Add(Me.btnGcCollect)
        Me.Controls.Add(Me.btnJvCourse)
        Me.Controls.Add(Me.btnJvGameFuku)
        Me.Controls.Add(Me.btnJvDataSetUp)
        Me.Controls.Add(Me.btnJvDataThisWeek)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.prgImport)
        Me.Controls.Add(Me.prgDownload)
        Me.Controls.Add(Me.btnJvDataNormal)
        Me.Controls.Add(Me.AxJVLink1)
        Me.Controls.Add(Me.btnJvInit)
        Me.Controls.Add(Me.btnEnd)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmJvLinkDll"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ダウンロードメニュー"
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnJvInit As System.Windows.Forms.Button
    Friend WithEvents AxJVLink1 As AxJVDTLabLib.AxJVLink
    Friend WithEvents btnJvDataNormal As System.Windows.Forms.Button
    Friend WithEvents prgDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents prgImport As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnJvDataThisWeek As System.Windows.Forms.Button
    Friend WithEvents btnJvDataSetUp As System.Windows.Forms.Button
    Friend WithEvents btnJvGameFuku As System.Windows.Forms.Button
    Friend WithEvents btnJvCourse As System.Windows.Forms.Button
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnGcCollect As System.Windows.Forms.Button
    Friend WithEvents lblImportCountString As System.Windows.Forms.Label
    Friend WithEvents lblDownloadCountString As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnDataTransfer As System.Windows.Forms.Button

End Class
