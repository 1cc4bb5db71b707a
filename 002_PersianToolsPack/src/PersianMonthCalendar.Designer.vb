Partial Class PersianMonthCalendar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblYearMonth As System.Windows.Forms.Label
    Friend WithEvents YearUpdown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ctxMonthMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents pnl As System.Windows.Forms.PictureBox
    Friend WithEvents tl As System.Windows.Forms.ToolTip
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnToDay As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PersianMonthCalendar))
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.btnToDay = New System.Windows.Forms.Button
        Me.YearUpdown = New System.Windows.Forms.NumericUpDown
        Me.btnPrev = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnNext = New System.Windows.Forms.Button
        Me.lblYearMonth = New System.Windows.Forms.Label
        Me.ctxMonthMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.pnl = New System.Windows.Forms.PictureBox
        Me.tl = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlStatus = New System.Windows.Forms.Panel
        Me.lblStatus = New System.Windows.Forms.Label
        Me.pnlTitle.SuspendLayout()
        CType(Me.YearUpdown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.RoyalBlue
        Me.pnlTitle.Controls.Add(Me.btnToDay)
        Me.pnlTitle.Controls.Add(Me.YearUpdown)
        Me.pnlTitle.Controls.Add(Me.btnPrev)
        Me.pnlTitle.Controls.Add(Me.btnNext)
        Me.pnlTitle.Controls.Add(Me.lblYearMonth)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.DockPadding.All = 3
        Me.pnlTitle.Location = New System.Drawing.Point(2, 2)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(324, 32)
        Me.pnlTitle.TabIndex = 2
        '
        'btnToDay
        '
        Me.btnToDay.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.btnToDay.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnToDay.Location = New System.Drawing.Point(64, 3)
        Me.btnToDay.Name = "btnToDay"
        Me.btnToDay.Size = New System.Drawing.Size(40, 26)
        Me.btnToDay.TabIndex = 7
        Me.btnToDay.TabStop = False
        Me.btnToDay.Text = "امروز"
        '
        'YearUpdown
        '
        Me.YearUpdown.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.YearUpdown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.YearUpdown.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.YearUpdown.Location = New System.Drawing.Point(118, 5)
        Me.YearUpdown.Maximum = New Decimal(New Integer() {1500, 0, 0, 0})
        Me.YearUpdown.Minimum = New Decimal(New Integer() {1300, 0, 0, 0})
        Me.YearUpdown.Name = "YearUpdown"
        Me.YearUpdown.ReadOnly = True
        Me.YearUpdown.Size = New System.Drawing.Size(52, 23)
        Me.YearUpdown.TabIndex = 0
        Me.YearUpdown.TabStop = False
        Me.YearUpdown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.YearUpdown.Value = New Decimal(New Integer() {1300, 0, 0, 0})
        Me.YearUpdown.Visible = False
        '
        'btnPrev
        '
        Me.btnPrev.BackColor = System.Drawing.Color.SteelBlue
        Me.btnPrev.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnPrev.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrev.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnPrev.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrev.ImageIndex = 1
        Me.btnPrev.ImageList = Me.ImageList1
        Me.btnPrev.Location = New System.Drawing.Point(265, 3)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(56, 26)
        Me.btnPrev.TabIndex = 0
        Me.btnPrev.TabStop = False
        Me.btnPrev.Text = "قبل"
        Me.btnPrev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.SteelBlue
        Me.btnNext.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNext.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.btnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNext.ImageIndex = 0
        Me.btnNext.ImageList = Me.ImageList1
        Me.btnNext.Location = New System.Drawing.Point(3, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(56, 26)
        Me.btnNext.TabIndex = 0
        Me.btnNext.TabStop = False
        Me.btnNext.Text = "بعد"
        Me.btnNext.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYearMonth
        '
        Me.lblYearMonth.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblYearMonth.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblYearMonth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblYearMonth.ForeColor = System.Drawing.Color.White
        Me.lblYearMonth.Location = New System.Drawing.Point(110, 8)
        Me.lblYearMonth.Name = "lblYearMonth"
        Me.lblYearMonth.Size = New System.Drawing.Size(104, 16)
        Me.lblYearMonth.TabIndex = 3
        Me.lblYearMonth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctxMonthMenu
        '
        Me.ctxMonthMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8, Me.MenuItem9, Me.MenuItem10, Me.MenuItem11, Me.MenuItem12})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "فروردين"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "ارديبهشت"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "خرداد"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "تير"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "مرداد"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 5
        Me.MenuItem6.Text = "شهريور"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 6
        Me.MenuItem7.Text = "مهر"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 7
        Me.MenuItem8.Text = "آبان"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 8
        Me.MenuItem9.Text = "آذر"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 9
        Me.MenuItem10.Text = "دي"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 10
        Me.MenuItem11.Text = "بهمن"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 11
        Me.MenuItem12.Text = "اسفند"
        '
        'pnl
        '
        Me.pnl.BackColor = System.Drawing.Color.RosyBrown
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(2, 34)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(324, 148)
        Me.pnl.TabIndex = 3
        Me.pnl.TabStop = False
        '
        'tl
        '
        Me.tl.AutoPopDelay = 5000
        Me.tl.InitialDelay = 500
        Me.tl.ReshowDelay = 100
        '
        'pnlStatus
        '
        Me.pnlStatus.Controls.Add(Me.lblStatus)
        Me.pnlStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlStatus.Location = New System.Drawing.Point(2, 158)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.Size = New System.Drawing.Size(324, 24)
        Me.pnlStatus.TabIndex = 6
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(324, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PersianMonthCalendar
        '
        Me.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlStatus)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.pnlTitle)
        Me.DockPadding.All = 2
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Name = "PersianMonthCalendar"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Size = New System.Drawing.Size(328, 184)
        Me.pnlTitle.ResumeLayout(False)
        CType(Me.YearUpdown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
