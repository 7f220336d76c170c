<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJvLink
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJvLink))
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.btnJvInit = New System.Windows.Forms.Button()
        Me.txtOut = New System.Windows.Forms.TextBox()
        Me.AxJVLink1 = New AxJVDTLabLib.AxJVLink()
        Me.btnHorseMaster = New System.Windows.Forms.Button()
        Me.btnJvDataNormal = New System.Windows.Forms.Button()
        Me.prgDownload = New System.Windows.Forms.ProgressBar()
        Me.prgImport = New System.Windows.Forms.ProgressBar()
        Me.btnTableCreate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnJvDataThisWeek = New System.Windows.Forms.Button()
        Me.btnJvDataSetUp = New System.Windows.Forms.Button()
        Me.btnJvGameFuku = New System.Windows.Forms.Button()
        Me.btnJvCourse = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.btnGcCollect = New System.Windows.Forms.Button()
        Me.lblDownloadCountString = New System.Windows.Forms.Label()
        Me.lblImportCountString = New System.Windows.Forms.Label()
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(552, 308)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(164, 36)
        Me.btnEnd.TabIndex = 14
        Me.btnEnd.Text = "閉じる"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'btnJvInit
        '
        Me.btnJvInit.Location = New System.Drawing.Point(12, 196)
        Me.btnJvInit.Name = "btnJvInit"
        Me.btnJvInit.Size = New System.Drawing.Size(164, 36)
        Me.btnJvInit.TabIndex = 6
        Me.btnJvInit.Text = "JV-Link設定"
        Me.btnJvInit.UseVisualStyleBackColor = True
        '
        'txtOut
        '
        Me.txtOut.Location = New System.Drawing.Point(12, 124)
        Me.txtOut.Multiline = True
        Me.txtOut.Name = "txtOut"
        Me.txtOut.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtOut.Size = New System.Drawing.Size(704, 56)
        Me.txtOut.TabIndex = 5
        Me.txtOut.WordWrap = False
        '
        'AxJVLink1
        '
        Me.AxJVLink1.Enabled = True
        Me.AxJVLink1.Location = New System.Drawing.Point(608, 8)
        Me.AxJVLink1.Name = "AxJVLink1"
        Me.AxJVLink1.OcxState = CType(resources.GetObject("AxJVLink1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxJVLink1.Size = New System.Drawing.Size(108, 40)
        Me.AxJVLink1.TabIndex = 0
        Me.AxJVLink1.Visible = False
        '
        'btnHorseMaster
        '
        Me.btnHorseMaster.Location = New System.Drawing.Point(192, 252)
        Me.btnHorseMaster.Name = "btnHorseMaster"
        Me.btnHorseMaster.Size = New System.Drawing.Size(164, 36)
        Me.btnHorseMaster.TabIndex = 8
        Me.btnHorseMaster.Text = "競走馬マスタ取得"
        Me.btnHorseMaster.UseVisualStyleBackColor = True
        Me.btnHorseMaster.Visible = False
        '
        'btnJvDataNormal
        '
        Me.btnJvDataNormal.Location = New System.Drawing.Point(372, 196)
        Me.btnJvDataNormal.Name = "btnJvDataNormal"
        Me.btnJvDataNormal.Size = New System.Drawing.Size(164, 36)
        Me.btnJvDataNormal.TabIndex = 9
        Me.btnJvDataNormal.Text = "JV-Data読み込み" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（通常）"
        Me.btnJvDataNormal.UseVisualStyleBackColor = True
        '
        'prgDownload
        '
        Me.prgDownload.Location = New System.Drawing.Point(12, 36)
        Me.prgDownload.Name = "prgDownload"
        Me.prgDownload.Size = New System.Drawing.Size(704, 24)
        Me.prgDownload.TabIndex = 2
        '
        'prgImport
        '
        Me.prgImport.Location = New System.Drawing.Point(12, 92)
        Me.prgImport.Name = "prgImport"
        Me.prgImport.Size = New System.Drawing.Size(704, 24)
        Me.prgImport.TabIndex = 4
        '
        'btnTableCreate
        '
        Me.btnTableCreate.Location = New System.Drawing.Point(192, 196)
        Me.btnTableCreate.Name = "btnTableCreate"
        Me.btnTableCreate.Size = New System.Drawing.Size(164, 36)
        Me.btnTableCreate.TabIndex = 7
        Me.btnTableCreate.Text = "テーブル作成"
        Me.btnTableCreate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ダウンロード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(164, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "読み込み"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnJvDataThisWeek
        '
        Me.btnJvDataThisWeek.Location = New System.Drawing.Point(372, 252)
        Me.btnJvDataThisWeek.Name = "btnJvDataThisWeek"
        Me.btnJvDataThisWeek.Size = New System.Drawing.Size(164, 36)
        Me.btnJvDataThisWeek.TabIndex = 10
        Me.btnJvDataThisWeek.Text = "JV-Data読み込み" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（今週）"
        Me.btnJvDataThisWeek.UseVisualStyleBackColor = True
        '
        'btnJvDataSetUp
        '
        Me.btnJvDataSetUp.Location = New System.Drawing.Point(372, 308)
        Me.btnJvDataSetUp.Name = "btnJvDataSetUp"
        Me.btnJvDataSetUp.Size = New System.Drawing.Size(164, 36)
        Me.btnJvDataSetUp.TabIndex = 11
        Me.btnJvDataSetUp.Text = "JV-Data読み込み" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（セットアップ）"
        Me.btnJvDataSetUp.UseVisualStyleBackColor = True
        '
        'btnJvGameFuku
        '
        Me.btnJvGameFuku.Location = New System.Drawing.Point(552, 196)
        Me.btnJvGameFuku.Name = "btnJvGameFuku"
        Me.btnJvGameFuku.Size = New System.Drawing.Size(164, 36)
        Me.btnJvGameFuku.TabIndex = 12
        Me.btnJvGameFuku.Text = "勝負服画像" & Global.Microsoft.VisualBasic.ChrW(12288) & "更新"
        Me.btnJvGameFuku.UseVisualStyleBackColor = True
        '
        'btnJvCourse
        '
        Me.btnJvCourse.Location = New System.Drawing.Point(552, 252)
        Me.btnJvCourse.Name = "btnJvCourse"
        Me.btnJvCourse.Size = New System.Drawing.Size(164, 36)
        Me.btnJvCourse.TabIndex = 13
        Me.btnJvCourse.Text = "コース画像" & Global.Microsoft.VisualBasic.ChrW(12288) & "更新"
        Me.btnJvCourse.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'btnGcCollect
        '
        Me.btnGcCollect.Location = New System.Drawing.Point(192, 308)
        Me.btnGcCollect.Name = "btnGcCollect"
        Me.btnGcCollect.Size = New System.Drawing.Size(164, 36)
        Me.btnGcCollect.TabIndex = 15
        Me.btnGcCollect.Text = "最適化"
        Me.btnGcCollect.UseVisualStyleBackColor = True
        '
        'lblDownloadCountString
        '
        Me.lblDownloadCountString.Location = New System.Drawing.Point(456, 12)
        Me.lblDownloadCountString.Name = "lblDownloadCountString"
        Me.lblDownloadCountString.Size = New System.Drawing.Size(260, 20)
        Me.lblDownloadCountString.TabIndex = 17
        Me.lblDownloadCountString.Text = "12345678901234567890/12345678901234567890"
        Me.lblDownloadCountString.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblImportCountString
        '
        Me.lblImportCountString.Location = New System.Drawing.Point(456, 68)
        Me.lblImportCountString.Name = "lblImportCountString"
        Me.lblImportCountString.Size = New System.Drawing.Size(260, 20)
        Me.lblImportCountString.TabIndex = 19
        Me.lblImportCountString.Text = "12345678901234567890/12345678901234567890"
        Me.lblImportCountString.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmJvLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 360)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblImportCountString)
        Me.Controls.Add(Me.lblDownloadCountString)
        Me.Controls.Add(Me.btnGcCollect)
        Me.Controls.Add(Me.btnJvCourse)
        Me.Controls.Add(Me.btnJvGameFuku)
        Me.Controls.Add(Me.btnJvDataSetUp)
        Me.Controls.Add(Me.btnJvDataThisWeek)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnTableCreate)
        Me.Controls.Add(Me.prgImport)
        Me.Controls.Add(Me.prgDownload)
        Me.Controls.Add(Me.btnJvDataNormal)
        Me.Controls.Add(Me.btnHorseMaster)
        Me.Controls.Add(Me.AxJVLink1)
        Me.Controls.Add(Me.txtOut)
        Me.Controls.Add(Me.btnJvInit)
        Me.Controls.Add(Me.btnEnd)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmJvLink"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JV-Linkメニュー"
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnJvInit As System.Windows.Forms.Button
    Friend WithEvents txtOut As System.Windows.Forms.TextBox
    Friend WithEvents AxJVLink1 As AxJVDTLabLib.AxJVLink
    Friend WithEvents btnHorseMaster As System.Windows.Forms.Button
    Friend WithEvents btnJvDataNormal As System.Windows.Forms.Button
    Friend WithEvents prgDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents prgImport As System.Windows.Forms.ProgressBar
    Friend WithEvents btnTableCreate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnJvDataThisWeek As System.Windows.Forms.Button
    Friend WithEvents btnJvDataSetUp As System.Windows.Forms.Button
    Friend WithEvents btnJvGameFuku As System.Windows.Forms.Button
    Friend WithEvents btnJvCourse As System.Windows.Forms.Button
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnGcCollect As System.Windows.Forms.Button
    Friend WithEvents lblDownloadCountString As System.Windows.Forms.Label
    Friend WithEvents lblImportCountString As System.Windows.Forms.Label

End Class
