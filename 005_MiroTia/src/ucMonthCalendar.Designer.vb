<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMonthCalendar
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.tlpCalendar = New MiroTia.AMSTableLayoutPanel(Me.components)
        Me.lblDay76 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay66 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay56 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay46 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay36 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay26 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay16 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay75 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay65 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay55 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay45 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay35 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay25 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay15 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay74 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay64 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay54 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay44 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay34 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay24 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay14 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay73 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay63 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay53 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay43 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay33 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay23 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay13 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay72 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay62 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay52 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay42 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay32 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay22 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay12 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay71 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay61 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay51 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay41 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay31 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay21 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblDay11 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblWeek7 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblWeek6 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblWeek5 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblWeek4 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblWeek3 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblWeek2 = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblYearMonth = New MiroTia.DRADEREXLabel(Me.components)
        Me.lblWeek1 = New MiroTia.DRADEREXLabel(Me.components)
        Me.tlpCalendar.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpCalendar
        '
        Me.tlpCalendar.ColumnCount = 9
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 1.0!))
        Me.tlpCalendar.Controls.Add(Me.lblDay76, 7, 8)
        Me.tlpCalendar.Controls.Add(Me.lblDay66, 6, 8)
        Me.tlpCalendar.Controls.Add(Me.lblDay56, 5, 8)
        Me.tlpCalendar.Controls.Add(Me.lblDay46, 4, 8)
        Me.tlpCalendar.Controls.Add(Me.lblDay36, 3, 8)
        Me.tlpCalendar.Controls.Add(Me.lblDay26, 2, 8)
        Me.tlpCalendar.Controls.Add(Me.lblDay16, 1, 8)
        Me.tlpCalendar.Controls.Add(Me.lblDay75, 7, 7)
        Me.tlpCalendar.Controls.Add(Me.lblDay65, 6, 7)
        Me.tlpCalendar.Controls.Add(Me.lblDay55, 5, 7)
        Me.tlpCalendar.Controls.Add(Me.lblDay45, 4, 7)
        Me.tlpCalendar.Controls.Add(Me.lblDay35, 3, 7)
        Me.tlpCalendar.Controls.Add(Me.lblDay25, 2, 7)
        Me.tlpCalendar.Controls.Add(Me.lblDay15, 1, 7)
        Me.tlpCalendar.Controls.Add(Me.lblDay74, 7, 6)
        Me.tlpCalendar.Controls.Add(Me.lblDay64, 6, 6)
        Me.tlpCalendar.Controls.Add(Me.lblDay54, 5, 6)
        Me.tlpCalendar.Controls.Add(Me.lblDay44, 4, 6)
        Me.tlpCalendar.Controls.Add(Me.lblDay34, 3, 6)
        Me.tlpCalendar.Controls.Add(Me.lblDay24, 2, 6)
        Me.tlpCalendar.Controls.Add(Me.lblDay14, 1, 6)
        Me.tlpCalendar.Controls.Add(Me.lblDay73, 7, 5)
        Me.tlpCalendar.Controls.Add(Me.lblDay63, 6, 5)
        Me.tlpCalendar.Controls.Add(Me.lblDay53, 5, 5)
        Me.tlpCalendar.Controls.Add(Me.lblDay43, 4, 5)
        Me.tlpCalendar.Controls.Add(Me.lblDay33, 3, 5)
        Me.tlpCalendar.Controls.Add(Me.lblDay23, 2, 5)
        Me.tlpCalendar.Controls.Add(Me.lblDay13, 1, 5)
        Me.tlpCalendar.Controls.Add(Me.lblDay72, 7, 4)
        Me.tlpCalendar.Controls.Add(Me.lblDay62, 6, 4)
        Me.tlpCalendar.Controls.Add(Me.lblDay52, 5, 4)
        Me.tlpCalendar.Controls.Add(Me.lblDay42, 4, 4)
        Me.tlpCalendar.Controls.Add(Me.lblDay32, 3, 4)
        Me.tlpCalendar.Controls.Add(Me.lblDay22, 2, 4)
        Me.tlpCalendar.Controls.Add(Me.lblDay12, 1, 4)
        Me.tlpCalendar.Controls.Add(Me.lblDay71, 7, 3)
        Me.tlpCalendar.Controls.Add(Me.lblDay61, 6, 3)
        Me.tlpCalendar.Controls.Add(Me.lblDay51, 5, 3)
        Me.tlpCalendar.Controls.Add(Me.lblDay41, 4, 3)
        Me.tlpCalendar.Controls.Add(Me.lblDay31, 3, 3)
        Me.tlpCalendar.Controls.Add(Me.lblDay21, 2, 3)
        Me.tlpCalendar.Controls.Add(Me.lblDay11, 1, 3)
        Me.tlpCalendar.Controls.Add(Me.lblWeek7, 7, 2)
        Me.tlpCalendar.Controls.Add(Me.lblWeek6, 6, 2)
        Me.tlpCalendar.Controls.Add(Me.lblWeek5, 5, 2)
        Me.tlpCalendar.Controls.Add(Me.lblWeek4, 4, 2)
        Me.tlpCalendar.Controls.Add(Me.lblWeek3, 3, 2)
        Me.tlpCalendar.Controls.Add(Me.lblWeek2, 2, 2)
        Me.tlpCalendar.Controls.Add(Me.lblYearMonth, 1, 1)
        Me.tlpCalendar.Controls.Add(Me.lblWeek1, 1, 2)
        Me.tlpCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpCalendar.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.tlpCalendar.Location = New System.Drawing.Point(0, 0)
        Me.tlpCalendar.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpCalendar.Name = "tlpCalendar"
        Me.tlpCalendar.RowCount = 10
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.tlpCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 1.0!))
        Me.tlpCalendar.Size = New System.Drawing.Size(200, 150)
        Me.tlpCalendar.TabIndex = 0
        Me.tlpCalendar.TabStop = True
        '
        'lblDay76
        '
        Me.lblDay76.AutoSize = True
        Me.lblDay76.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay76.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay76.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay76.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay76.Location = New System.Drawing.Point(170, 130)
        Me.lblDay76.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay76.Name = "lblDay76"
        Me.lblDay76.Size = New System.Drawing.Size(28, 18)
        Me.lblDay76.TabIndex = 49
        Me.lblDay76.Text = "76"
        Me.lblDay76.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay66
        '
        Me.lblDay66.AutoSize = True
        Me.lblDay66.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay66.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay66.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay66.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay66.Location = New System.Drawing.Point(142, 130)
        Me.lblDay66.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay66.Name = "lblDay66"
        Me.lblDay66.Size = New System.Drawing.Size(28, 18)
        Me.lblDay66.TabIndex = 48
        Me.lblDay66.Text = "66"
        Me.lblDay66.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay56
        '
        Me.lblDay56.AutoSize = True
        Me.lblDay56.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay56.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay56.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay56.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay56.Location = New System.Drawing.Point(114, 130)
        Me.lblDay56.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay56.Name = "lblDay56"
        Me.lblDay56.Size = New System.Drawing.Size(28, 18)
        Me.lblDay56.TabIndex = 47
        Me.lblDay56.Text = "56"
        Me.lblDay56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay46
        '
        Me.lblDay46.AutoSize = True
        Me.lblDay46.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay46.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay46.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay46.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay46.Location = New System.Drawing.Point(86, 130)
        Me.lblDay46.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay46.Name = "lblDay46"
        Me.lblDay46.Size = New System.Drawing.Size(28, 18)
        Me.lblDay46.TabIndex = 46
        Me.lblDay46.Text = "46"
        Me.lblDay46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay36
        '
        Me.lblDay36.AutoSize = True
        Me.lblDay36.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay36.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay36.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay36.Location = New System.Drawing.Point(58, 130)
        Me.lblDay36.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay36.Name = "lblDay36"
        Me.lblDay36.Size = New System.Drawing.Size(28, 18)
        Me.lblDay36.TabIndex = 45
        Me.lblDay36.Text = "36"
        Me.lblDay36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay26
        '
        Me.lblDay26.AutoSize = True
        Me.lblDay26.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay26.Location = New System.Drawing.Point(30, 130)
        Me.lblDay26.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay26.Name = "lblDay26"
        Me.lblDay26.Size = New System.Drawing.Size(28, 18)
        Me.lblDay26.TabIndex = 44
        Me.lblDay26.Text = "26"
        Me.lblDay26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay16
        '
        Me.lblDay16.AutoSize = True
        Me.lblDay16.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay16.Location = New System.Drawing.Point(2, 130)
        Me.lblDay16.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay16.Name = "lblDay16"
        Me.lblDay16.Size = New System.Drawing.Size(28, 18)
        Me.lblDay16.TabIndex = 43
        Me.lblDay16.Text = "16"
        Me.lblDay16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay75
        '
        Me.lblDay75.AutoSize = True
        Me.lblDay75.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay75.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay75.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay75.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay75.Location = New System.Drawing.Point(170, 112)
        Me.lblDay75.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay75.Name = "lblDay75"
        Me.lblDay75.Size = New System.Drawing.Size(28, 18)
        Me.lblDay75.TabIndex = 42
        Me.lblDay75.Text = "75"
        Me.lblDay75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay65
        '
        Me.lblDay65.AutoSize = True
        Me.lblDay65.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay65.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay65.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay65.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay65.Location = New System.Drawing.Point(142, 112)
        Me.lblDay65.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay65.Name = "lblDay65"
        Me.lblDay65.Size = New System.Drawing.Size(28, 18)
        Me.lblDay65.TabIndex = 41
        Me.lblDay65.Text = "65"
        Me.lblDay65.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay55
        '
        Me.lblDay55.AutoSize = True
        Me.lblDay55.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay55.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay55.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay55.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay55.Location = New System.Drawing.Point(114, 112)
        Me.lblDay55.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay55.Name = "lblDay55"
        Me.lblDay55.Size = New System.Drawing.Size(28, 18)
        Me.lblDay55.TabIndex = 40
        Me.lblDay55.Text = "55"
        Me.lblDay55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay45
        '
        Me.lblDay45.AutoSize = True
        Me.lblDay45.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay45.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay45.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay45.Location = New System.Drawing.Point(86, 112)
        Me.lblDay45.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay45.Name = "lblDay45"
        Me.lblDay45.Size = New System.Drawing.Size(28, 18)
        Me.lblDay45.TabIndex = 39
        Me.lblDay45.Text = "45"
        Me.lblDay45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay35
        '
        Me.lblDay35.AutoSize = True
        Me.lblDay35.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay35.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay35.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay35.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay35.Location = New System.Drawing.Point(58, 112)
        Me.lblDay35.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay35.Name = "lblDay35"
        Me.lblDay35.Size = New System.Drawing.Size(28, 18)
        Me.lblDay35.TabIndex = 38
        Me.lblDay35.Text = "35"
        Me.lblDay35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay25
        '
        Me.lblDay25.AutoSize = True
        Me.lblDay25.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay25.Location = New System.Drawing.Point(30, 112)
        Me.lblDay25.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay25.Name = "lblDay25"
        Me.lblDay25.Size = New System.Drawing.Size(28, 18)
        Me.lblDay25.TabIndex = 37
        Me.lblDay25.Text = "25"
        Me.lblDay25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay15
        '
        Me.lblDay15.AutoSize = True
        Me.lblDay15.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay15.Location = New System.Drawing.Point(2, 112)
        Me.lblDay15.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay15.Name = "lblDay15"
        Me.lblDay15.Size = New System.Drawing.Size(28, 18)
        Me.lblDay15.TabIndex = 36
        Me.lblDay15.Text = "15"
        Me.lblDay15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay74
        '
        Me.lblDay74.AutoSize = True
        Me.lblDay74.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay74.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay74.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay74.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay74.Location = New System.Drawing.Point(170, 94)
        Me.lblDay74.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay74.Name = "lblDay74"
        Me.lblDay74.Size = New System.Drawing.Size(28, 18)
        Me.lblDay74.TabIndex = 35
        Me.lblDay74.Text = "74"
        Me.lblDay74.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay64
        '
        Me.lblDay64.AutoSize = True
        Me.lblDay64.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay64.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay64.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay64.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay64.Location = New System.Drawing.Point(142, 94)
        Me.lblDay64.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay64.Name = "lblDay64"
        Me.lblDay64.Size = New System.Drawing.Size(28, 18)
        Me.lblDay64.TabIndex = 34
        Me.lblDay64.Text = "64"
        Me.lblDay64.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay54
        '
        Me.lblDay54.AutoSize = True
        Me.lblDay54.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay54.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay54.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay54.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay54.Location = New System.Drawing.Point(114, 94)
        Me.lblDay54.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay54.Name = "lblDay54"
        Me.lblDay54.Size = New System.Drawing.Size(28, 18)
        Me.lblDay54.TabIndex = 33
        Me.lblDay54.Text = "54"
        Me.lblDay54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay44
        '
        Me.lblDay44.AutoSize = True
        Me.lblDay44.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay44.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay44.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay44.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay44.Location = New System.Drawing.Point(86, 94)
        Me.lblDay44.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay44.Name = "lblDay44"
        Me.lblDay44.Size = New System.Drawing.Size(28, 18)
        Me.lblDay44.TabIndex = 32
        Me.lblDay44.Text = "44"
        Me.lblDay44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay34
        '
        Me.lblDay34.AutoSize = True
        Me.lblDay34.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay34.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay34.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay34.Location = New System.Drawing.Point(58, 94)
        Me.lblDay34.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay34.Name = "lblDay34"
        Me.lblDay34.Size = New System.Drawing.Size(28, 18)
        Me.lblDay34.TabIndex = 31
        Me.lblDay34.Text = "34"
        Me.lblDay34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay24
        '
        Me.lblDay24.AutoSize = True
        Me.lblDay24.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay24.Location = New System.Drawing.Point(30, 94)
        Me.lblDay24.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay24.Name = "lblDay24"
        Me.lblDay24.Size = New System.Drawing.Size(28, 18)
        Me.lblDay24.TabIndex = 30
        Me.lblDay24.Text = "24"
        Me.lblDay24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay14
        '
        Me.lblDay14.AutoSize = True
        Me.lblDay14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay14.Location = New System.Drawing.Point(2, 94)
        Me.lblDay14.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay14.Name = "lblDay14"
        Me.lblDay14.Size = New System.Drawing.Size(28, 18)
        Me.lblDay14.TabIndex = 29
        Me.lblDay14.Text = "14"
        Me.lblDay14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay73
        '
        Me.lblDay73.AutoSize = True
        Me.lblDay73.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay73.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay73.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay73.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay73.Location = New System.Drawing.Point(170, 76)
        Me.lblDay73.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay73.Name = "lblDay73"
        Me.lblDay73.Size = New System.Drawing.Size(28, 18)
        Me.lblDay73.TabIndex = 28
        Me.lblDay73.Text = "73"
        Me.lblDay73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay63
        '
        Me.lblDay63.AutoSize = True
        Me.lblDay63.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay63.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay63.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay63.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay63.Location = New System.Drawing.Point(142, 76)
        Me.lblDay63.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay63.Name = "lblDay63"
        Me.lblDay63.Size = New System.Drawing.Size(28, 18)
        Me.lblDay63.TabIndex = 27
        Me.lblDay63.Text = "63"
        Me.lblDay63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay53
        '
        Me.lblDay53.AutoSize = True
        Me.lblDay53.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay53.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay53.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay53.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay53.Location = New System.Drawing.Point(114, 76)
        Me.lblDay53.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay53.Name = "lblDay53"
        Me.lblDay53.Size = New System.Drawing.Size(28, 18)
        Me.lblDay53.TabIndex = 26
        Me.lblDay53.Text = "53"
        Me.lblDay53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay43
        '
        Me.lblDay43.AutoSize = True
        Me.lblDay43.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay43.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay43.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay43.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay43.Location = New System.Drawing.Point(86, 76)
        Me.lblDay43.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay43.Name = "lblDay43"
        Me.lblDay43.Size = New System.Drawing.Size(28, 18)
        Me.lblDay43.TabIndex = 25
        Me.lblDay43.Text = "43"
        Me.lblDay43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay33
        '
        Me.lblDay33.AutoSize = True
        Me.lblDay33.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay33.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay33.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay33.Location = New System.Drawing.Point(58, 76)
        Me.lblDay33.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay33.Name = "lblDay33"
        Me.lblDay33.Size = New System.Drawing.Size(28, 18)
        Me.lblDay33.TabIndex = 24
        Me.lblDay33.Text = "33"
        Me.lblDay33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay23
        '
        Me.lblDay23.AutoSize = True
        Me.lblDay23.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay23.Location = New System.Drawing.Point(30, 76)
        Me.lblDay23.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay23.Name = "lblDay23"
        Me.lblDay23.Size = New System.Drawing.Size(28, 18)
        Me.lblDay23.TabIndex = 23
        Me.lblDay23.Text = "23"
        Me.lblDay23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay13
        '
        Me.lblDay13.AutoSize = True
        Me.lblDay13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay13.Location = New System.Drawing.Point(2, 76)
        Me.lblDay13.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay13.Name = "lblDay13"
        Me.lblDay13.Size = New System.Drawing.Size(28, 18)
        Me.lblDay13.TabIndex = 22
        Me.lblDay13.Text = "13"
        Me.lblDay13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay72
        '
        Me.lblDay72.AutoSize = True
        Me.lblDay72.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay72.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay72.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay72.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay72.Location = New System.Drawing.Point(170, 58)
        Me.lblDay72.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay72.Name = "lblDay72"
        Me.lblDay72.Size = New System.Drawing.Size(28, 18)
        Me.lblDay72.TabIndex = 21
        Me.lblDay72.Text = "72"
        Me.lblDay72.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay62
        '
        Me.lblDay62.AutoSize = True
        Me.lblDay62.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay62.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay62.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay62.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay62.Location = New System.Drawing.Point(142, 58)
        Me.lblDay62.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay62.Name = "lblDay62"
        Me.lblDay62.Size = New System.Drawing.Size(28, 18)
        Me.lblDay62.TabIndex = 20
        Me.lblDay62.Text = "62"
        Me.lblDay62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay52
        '
        Me.lblDay52.AutoSize = True
        Me.lblDay52.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay52.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay52.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay52.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay52.Location = New System.Drawing.Point(114, 58)
        Me.lblDay52.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay52.Name = "lblDay52"
        Me.lblDay52.Size = New System.Drawing.Size(28, 18)
        Me.lblDay52.TabIndex = 19
        Me.lblDay52.Text = "52"
        Me.lblDay52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay42
        '
        Me.lblDay42.AutoSize = True
        Me.lblDay42.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay42.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay42.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay42.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay42.Location = New System.Drawing.Point(86, 58)
        Me.lblDay42.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay42.Name = "lblDay42"
        Me.lblDay42.Size = New System.Drawing.Size(28, 18)
        Me.lblDay42.TabIndex = 18
        Me.lblDay42.Text = "42"
        Me.lblDay42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay32
        '
        Me.lblDay32.AutoSize = True
        Me.lblDay32.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay32.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay32.Location = New System.Drawing.Point(58, 58)
        Me.lblDay32.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay32.Name = "lblDay32"
        Me.lblDay32.Size = New System.Drawing.Size(28, 18)
        Me.lblDay32.TabIndex = 17
        Me.lblDay32.Text = "32"
        Me.lblDay32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay22
        '
        Me.lblDay22.AutoSize = True
        Me.lblDay22.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay22.Location = New System.Drawing.Point(30, 58)
        Me.lblDay22.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay22.Name = "lblDay22"
        Me.lblDay22.Size = New System.Drawing.Size(28, 18)
        Me.lblDay22.TabIndex = 16
        Me.lblDay22.Text = "22"
        Me.lblDay22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay12
        '
        Me.lblDay12.AutoSize = True
        Me.lblDay12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay12.Location = New System.Drawing.Point(2, 58)
        Me.lblDay12.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay12.Name = "lblDay12"
        Me.lblDay12.Size = New System.Drawing.Size(28, 18)
        Me.lblDay12.TabIndex = 15
        Me.lblDay12.Text = "12"
        Me.lblDay12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay71
        '
        Me.lblDay71.AutoSize = True
        Me.lblDay71.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay71.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay71.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay71.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay71.Location = New System.Drawing.Point(170, 40)
        Me.lblDay71.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay71.Name = "lblDay71"
        Me.lblDay71.Size = New System.Drawing.Size(28, 18)
        Me.lblDay71.TabIndex = 14
        Me.lblDay71.Text = "71"
        Me.lblDay71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay61
        '
        Me.lblDay61.AutoSize = True
        Me.lblDay61.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay61.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay61.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay61.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay61.Location = New System.Drawing.Point(142, 40)
        Me.lblDay61.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay61.Name = "lblDay61"
        Me.lblDay61.Size = New System.Drawing.Size(28, 18)
        Me.lblDay61.TabIndex = 13
        Me.lblDay61.Text = "61"
        Me.lblDay61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay51
        '
        Me.lblDay51.AutoSize = True
        Me.lblDay51.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay51.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay51.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay51.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay51.Location = New System.Drawing.Point(114, 40)
        Me.lblDay51.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay51.Name = "lblDay51"
        Me.lblDay51.Size = New System.Drawing.Size(28, 18)
        Me.lblDay51.TabIndex = 12
        Me.lblDay51.Text = "51"
        Me.lblDay51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay41
        '
        Me.lblDay41.AutoSize = True
        Me.lblDay41.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay41.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay41.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay41.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay41.Location = New System.Drawing.Point(86, 40)
        Me.lblDay41.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay41.Name = "lblDay41"
        Me.lblDay41.Size = New System.Drawing.Size(28, 18)
        Me.lblDay41.TabIndex = 11
        Me.lblDay41.Text = "41"
        Me.lblDay41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay31
        '
        Me.lblDay31.AutoSize = True
        Me.lblDay31.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay31.Location = New System.Drawing.Point(58, 40)
        Me.lblDay31.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay31.Name = "lblDay31"
        Me.lblDay31.Size = New System.Drawing.Size(28, 18)
        Me.lblDay31.TabIndex = 10
        Me.lblDay31.Text = "31"
        Me.lblDay31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay21
        '
        Me.lblDay21.AutoSize = True
        Me.lblDay21.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay21.Location = New System.Drawing.Point(30, 40)
        Me.lblDay21.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay21.Name = "lblDay21"
        Me.lblDay21.Size = New System.Drawing.Size(28, 18)
        Me.lblDay21.TabIndex = 9
        Me.lblDay21.Text = "21"
        Me.lblDay21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDay11
        '
        Me.lblDay11.AutoSize = True
        Me.lblDay11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblDay11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDay11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDay11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblDay11.Location = New System.Drawing.Point(2, 40)
        Me.lblDay11.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDay11.Name = "lblDay11"
        Me.lblDay11.Size = New System.Drawing.Size(28, 18)
        Me.lblDay11.TabIndex = 8
        Me.lblDay11.Text = "11"
        Me.lblDay11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeek7
        '
        Me.lblWeek7.AutoSize = True
        Me.lblWeek7.BackColor = System.Drawing.Color.Aquamarine
        Me.lblWeek7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWeek7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeek7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblWeek7.Location = New System.Drawing.Point(170, 22)
        Me.lblWeek7.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWeek7.Name = "lblWeek7"
        Me.lblWeek7.Size = New System.Drawing.Size(28, 18)
        Me.lblWeek7.TabIndex = 7
        Me.lblWeek7.Text = "土"
        Me.lblWeek7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeek6
        '
        Me.lblWeek6.AutoSize = True
        Me.lblWeek6.BackColor = System.Drawing.Color.LightGray
        Me.lblWeek6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWeek6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeek6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblWeek6.Location = New System.Drawing.Point(142, 22)
        Me.lblWeek6.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWeek6.Name = "lblWeek6"
        Me.lblWeek6.Size = New System.Drawing.Size(28, 18)
        Me.lblWeek6.TabIndex = 6
        Me.lblWeek6.Text = "金"
        Me.lblWeek6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeek5
        '
        Me.lblWeek5.AutoSize = True
        Me.lblWeek5.BackColor = System.Drawing.Color.LightGray
        Me.lblWeek5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWeek5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeek5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblWeek5.Location = New System.Drawing.Point(114, 22)
        Me.lblWeek5.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWeek5.Name = "lblWeek5"
        Me.lblWeek5.Size = New System.Drawing.Size(28, 18)
        Me.lblWeek5.TabIndex = 5
        Me.lblWeek5.Text = "木"
        Me.lblWeek5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeek4
        '
        Me.lblWeek4.AutoSize = True
        Me.lblWeek4.BackColor = System.Drawing.Color.LightGray
        Me.lblWeek4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWeek4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeek4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblWeek4.Location = New System.Drawing.Point(86, 22)
        Me.lblWeek4.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWeek4.Name = "lblWeek4"
        Me.lblWeek4.Size = New System.Drawing.Size(28, 18)
        Me.lblWeek4.TabIndex = 4
        Me.lblWeek4.Text = "水"
        Me.lblWeek4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeek3
        '
        Me.lblWeek3.AutoSize = True
        Me.lblWeek3.BackColor = System.Drawing.Color.LightGray
        Me.lblWeek3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWeek3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeek3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblWeek3.Location = New System.Drawing.Point(58, 22)
        Me.lblWeek3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWeek3.Name = "lblWeek3"
        Me.lblWeek3.Size = New System.Drawing.Size(28, 18)
        Me.lblWeek3.TabIndex = 3
        Me.lblWeek3.Text = "火"
        Me.lblWeek3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeek2
        '
        Me.lblWeek2.AutoSize = True
        Me.lblWeek2.BackColor = System.Drawing.Color.LightGray
        Me.lblWeek2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWeek2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeek2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblWeek2.Location = New System.Drawing.Point(30, 22)
        Me.lblWeek2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWeek2.Name = "lblWeek2"
        Me.lblWeek2.Size = New System.Drawing.Size(28, 18)
        Me.lblWeek2.TabIndex = 2
        Me.lblWeek2.Text = "月"
        Me.lblWeek2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYearMonth
        '
        Me.lblYearMonth.AutoSize = True
        Me.lblYearMonth.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblYearMonth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tlpCalendar.SetColumnSpan(Me.lblYearMonth, 7)
        Me.lblYearMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblYearMonth.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblYearMonth.Location = New System.Drawing.Point(2, 1)
        Me.lblYearMonth.Margin = New System.Windows.Forms.Padding(0)
        Me.lblYearMonth.Name = "lblYearMonth"
        Me.lblYearMonth.Size = New System.Drawing.Size(196, 21)
        Me.lblYearMonth.TabIndex = 0
        Me.lblYearMonth.Text = "YYYY/MM"
        Me.lblYearMonth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeek1
        '
        Me.lblWeek1.AutoSize = True
        Me.lblWeek1.BackColor = System.Drawing.Color.Pink
        Me.lblWeek1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWeek1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeek1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.lblWeek1.Location = New System.Drawing.Point(2, 22)
        Me.lblWeek1.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWeek1.Name = "lblWeek1"
        Me.lblWeek1.Size = New System.Drawing.Size(28, 18)
        Me.lblWeek1.TabIndex = 1
        Me.lblWeek1.Text = "日"
        Me.lblWeek1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucMonthCalendar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpCalendar)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucMonthCalendar"
        Me.Size = New System.Drawing.Size(200, 150)
        Me.tlpCalendar.ResumeLayout(False)
        Me.tlpCalendar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpCalendar As AMSTableLayoutPanel
    Friend WithEvents lblDay76 As DRADEREXLabel
    Friend WithEvents lblDay66 As DRADEREXLabel
    Friend WithEvents lblDay56 As DRADEREXLabel
    Friend WithEvents lblDay46 As DRADEREXLabel
    Friend WithEvents lblDay36 As DRADEREXLabel
    Friend WithEvents lblDay26 As DRADEREXLabel
    Friend WithEvents lblDay16 As DRADEREXLabel
    Friend WithEvents lblDay75 As DRADEREXLabel
    Friend WithEvents lblDay65 As DRADEREXLabel
    Friend WithEvents lblDay55 As DRADEREXLabel
    Friend WithEvents lblDay45 As DRADEREXLabel
    Friend WithEvents lblDay35 As DRADEREXLabel
    Friend WithEvents lblDay25 As DRADEREXLabel
    Friend WithEvents lblDay15 As DRADEREXLabel
    Friend WithEvents lblDay74 As DRADEREXLabel
    Friend WithEvents lblDay64 As DRADEREXLabel
    Friend WithEvents lblDay54 As DRADEREXLabel
    Friend WithEvents lblDay44 As DRADEREXLabel
    Friend WithEvents lblDay34 As DRADEREXLabel
    Friend WithEvents lblDay24 As DRADEREXLabel
    Friend WithEvents lblDay14 As DRADEREXLabel
    Friend WithEvents lblDay73 As DRADEREXLabel
    Friend WithEvents lblDay63 As DRADEREXLabel
    Friend WithEvents lblDay53 As DRADEREXLabel
    Friend WithEvents lblDay43 As DRADEREXLabel
    Friend WithEvents lblDay33 As DRADEREXLabel
    Friend WithEvents lblDay23 As DRADEREXLabel
    Friend WithEvents lblDay13 As DRADEREXLabel
    Friend WithEvents lblDay72 As DRADEREXLabel
    Friend WithEvents lblDay62 As DRADEREXLabel
    Friend WithEvents lblDay52 As DRADEREXLabel
    Friend WithEvents lblDay42 As DRADEREXLabel
    Friend WithEvents lblDay32 As DRADEREXLabel
    Friend WithEvents lblDay22 As DRADEREXLabel
    Friend WithEvents lblDay12 As DRADEREXLabel
    Friend WithEvents lblDay71 As DRADEREXLabel
    Friend WithEvents lblDay61 As DRADEREXLabel
    Friend WithEvents lblDay51 As DRADEREXLabel
    Friend WithEvents lblDay41 As DRADEREXLabel
    Friend WithEvents lblDay31 As DRADEREXLabel
    Friend WithEvents lblDay21 As DRADEREXLabel
    Friend WithEvents lblDay11 As DRADEREXLabel
    Friend WithEvents lblWeek7 As DRADEREXLabel
    Friend WithEvents lblWeek6 As DRADEREXLabel
    Friend WithEvents lblWeek5 As DRADEREXLabel
    Friend WithEvents lblWeek4 As DRADEREXLabel
    Friend WithEvents lblWeek3 As DRADEREXLabel
    Friend WithEvents lblWeek2 As DRADEREXLabel
    Friend WithEvents lblYearMonth As DRADEREXLabel
    Friend WithEvents lblWeek1 As DRADEREXLabel

End Class
