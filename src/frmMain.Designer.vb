Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Private Sub InitializeComponent()
        Me.picMain = New System.Windows.Forms.PictureBox
        Me.cmbTask = New System.Windows.Forms.ComboBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.lblSelectedTask = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.fraAddNew = New System.Windows.Forms.Panel
        Me.fraSetup = New System.Windows.Forms.Panel
        Me.txtHoursInDay = New System.Windows.Forms.TextBox
        Me.txtTaskName = New System.Windows.Forms.TextBox
        Me.txtTaskDesc = New System.Windows.Forms.TextBox
        Me.txt8 = New System.Windows.Forms.TextBox
        Me.txt7 = New System.Windows.Forms.TextBox
        Me.txt6 = New System.Windows.Forms.TextBox
        Me.txt5 = New System.Windows.Forms.TextBox
        Me.txt4 = New System.Windows.Forms.TextBox
        Me.txt3 = New System.Windows.Forms.TextBox
        Me.txt2 = New System.Windows.Forms.TextBox
        Me.txt1 = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.white = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.fraSplash = New System.Windows.Forms.Panel
        Me.picSplash = New System.Windows.Forms.PictureBox
        Me.fraOverview = New System.Windows.Forms.Panel
        Me.picEditModeDisplayBar = New System.Windows.Forms.PictureBox
        Me.fraEdit = New System.Windows.Forms.Panel
        Me.picEditMode = New System.Windows.Forms.PictureBox
        Me.picOver3 = New System.Windows.Forms.PictureBox
        Me.picOver2 = New System.Windows.Forms.PictureBox
        Me.picOver1 = New System.Windows.Forms.PictureBox
        Me.picToolbar2 = New System.Windows.Forms.PictureBox
        Me.fraRegister = New System.Windows.Forms.Panel
        Me.txtRegistrationCode = New System.Windows.Forms.TextBox
        Me.lblSerial = New System.Windows.Forms.Label
        Me.picToolbar = New System.Windows.Forms.PictureBox
        Me.timToolbar = New System.Windows.Forms.Timer
        Me.fraChart = New System.Windows.Forms.Panel
        Me.picToolbar3 = New System.Windows.Forms.PictureBox
        Me.fraChart2 = New System.Windows.Forms.Panel
        Me.picToolbar4 = New System.Windows.Forms.PictureBox
        Me.fraChart3 = New System.Windows.Forms.Panel
        Me.picToolbar5 = New System.Windows.Forms.PictureBox
        Me.fraGraph = New System.Windows.Forms.Panel
        Me.picToolbar6 = New System.Windows.Forms.PictureBox
        Me.fraCalculatorInput = New System.Windows.Forms.Panel
        Me.fraReadout = New System.Windows.Forms.Panel
        Me.lblAmount = New System.Windows.Forms.Label
        Me.txtPayment2 = New System.Windows.Forms.TextBox
        Me.txtPayment = New System.Windows.Forms.TextBox
        Me.fraHelpDisplay = New System.Windows.Forms.Panel
        Me.lstHelp = New System.Windows.Forms.ListBox
        Me.picHelpClose = New System.Windows.Forms.PictureBox
        Me.picHelpTitle = New System.Windows.Forms.PictureBox
        Me.fraProgressBar = New System.Windows.Forms.Panel
        Me.picProgressBar = New System.Windows.Forms.PictureBox
        Me.fraReport = New System.Windows.Forms.Panel
        Me.picReportResults = New System.Windows.Forms.PictureBox
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.picReport = New System.Windows.Forms.PictureBox
        Me.picToolbar9 = New System.Windows.Forms.PictureBox
        Me.TimerYear = New System.Windows.Forms.Timer
        Me.fraSelectDate = New System.Windows.Forms.Panel
        Me.mnuOtherTitles = New System.Windows.Forms.MenuItem
        '
        'picMain
        '
        Me.picMain.Location = New System.Drawing.Point(0, 35)
        Me.picMain.Size = New System.Drawing.Size(240, 270)
        '
        'cmbTask
        '
        Me.cmbTask.Location = New System.Drawing.Point(11, 49)
        Me.cmbTask.Size = New System.Drawing.Size(220, 21)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'lblSelectedTask
        '
        Me.lblSelectedTask.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSelectedTask.Location = New System.Drawing.Point(13, 51)
        Me.lblSelectedTask.Size = New System.Drawing.Size(200, 16)
        Me.lblSelectedTask.Text = "Label1"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem11)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem8)
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "NEW"
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem12)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem13)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem15)
        Me.MenuItem1.Text = "File"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Add New Task"
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "Delete Task"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "Edit Task"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "Reset Task Times"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.Add(Me.MenuItem14)
        Me.MenuItem3.Text = "Tools"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "Register"
        '
        'MenuItem8
        '
        Me.MenuItem8.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem8.MenuItems.Add(Me.mnuOtherTitles)
        Me.MenuItem8.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem8.Text = "Help"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "About"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "Help"
        '
        'fraAddNew
        '
        Me.fraAddNew.Size = New System.Drawing.Size(240, 270)
        Me.fraAddNew.Visible = False
        '
        'fraSetup
        '
        Me.fraSetup.Controls.Add(Me.txtHoursInDay)
        Me.fraSetup.Controls.Add(Me.txtTaskName)
        Me.fraSetup.Controls.Add(Me.txtTaskDesc)
        Me.fraSetup.Controls.Add(Me.txt8)
        Me.fraSetup.Controls.Add(Me.txt7)
        Me.fraSetup.Controls.Add(Me.txt6)
        Me.fraSetup.Controls.Add(Me.txt5)
        Me.fraSetup.Controls.Add(Me.txt4)
        Me.fraSetup.Controls.Add(Me.txt3)
        Me.fraSetup.Controls.Add(Me.txt2)
        Me.fraSetup.Controls.Add(Me.txt1)
        Me.fraSetup.Size = New System.Drawing.Size(240, 270)
        Me.fraSetup.Visible = False
        '
        'txtHoursInDay
        '
        Me.txtHoursInDay.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtHoursInDay.Location = New System.Drawing.Point(152, 14)
        Me.txtHoursInDay.Size = New System.Drawing.Size(80, 19)
        Me.txtHoursInDay.Text = "TextBox1"
        '
        'txtTaskName
        '
        Me.txtTaskName.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtTaskName.Location = New System.Drawing.Point(8, 14)
        Me.txtTaskName.Size = New System.Drawing.Size(85, 19)
        Me.txtTaskName.Text = "TextBox1"
        '
        'txtTaskDesc
        '
        Me.txtTaskDesc.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtTaskDesc.Location = New System.Drawing.Point(8, 46)
        Me.txtTaskDesc.Size = New System.Drawing.Size(225, 19)
        Me.txtTaskDesc.Text = "TextBox1"
        '
        'txt8
        '
        Me.txt8.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt8.Location = New System.Drawing.Point(20, 220)
        Me.txt8.MaxLength = 8
        Me.txt8.Size = New System.Drawing.Size(74, 19)
        Me.txt8.Text = "TextBox1"
        '
        'txt7
        '
        Me.txt7.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt7.Location = New System.Drawing.Point(20, 200)
        Me.txt7.MaxLength = 8
        Me.txt7.Size = New System.Drawing.Size(74, 19)
        Me.txt7.Text = "TextBox1"
        '
        'txt6
        '
        Me.txt6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt6.Location = New System.Drawing.Point(20, 180)
        Me.txt6.MaxLength = 8
        Me.txt6.Size = New System.Drawing.Size(74, 19)
        Me.txt6.Text = "TextBox1"
        '
        'txt5
        '
        Me.txt5.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt5.Location = New System.Drawing.Point(20, 160)
        Me.txt5.MaxLength = 8
        Me.txt5.Size = New System.Drawing.Size(74, 19)
        Me.txt5.Text = "TextBox1"
        '
        'txt4
        '
        Me.txt4.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt4.Location = New System.Drawing.Point(20, 140)
        Me.txt4.MaxLength = 8
        Me.txt4.Size = New System.Drawing.Size(74, 19)
        Me.txt4.Text = "TextBox1"
        '
        'txt3
        '
        Me.txt3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt3.Location = New System.Drawing.Point(20, 120)
        Me.txt3.MaxLength = 8
        Me.txt3.Size = New System.Drawing.Size(74, 19)
        Me.txt3.Text = "TextBox1"
        '
        'txt2
        '
        Me.txt2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt2.Location = New System.Drawing.Point(20, 100)
        Me.txt2.MaxLength = 8
        Me.txt2.Size = New System.Drawing.Size(74, 19)
        Me.txt2.Text = "TextBox1"
        '
        'txt1
        '
        Me.txt1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txt1.Location = New System.Drawing.Point(20, 80)
        Me.txt1.MaxLength = 8
        Me.txt1.Size = New System.Drawing.Size(74, 19)
        Me.txt1.Text = "TextBox1"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(10, 66)
        Me.Panel1.Size = New System.Drawing.Size(221, 3)
        '
        'white
        '
        Me.white.BackColor = System.Drawing.Color.White
        Me.white.Location = New System.Drawing.Point(10, 49)
        Me.white.Size = New System.Drawing.Size(221, 3)
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Location = New System.Drawing.Point(10, 49)
        Me.Panel3.Size = New System.Drawing.Size(2, 18)
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Location = New System.Drawing.Point(230, 49)
        Me.Panel4.Size = New System.Drawing.Size(3, 20)
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Location = New System.Drawing.Point(212, 49)
        Me.Panel2.Size = New System.Drawing.Size(3, 18)
        '
        'fraSplash
        '
        Me.fraSplash.Controls.Add(Me.picSplash)
        Me.fraSplash.Location = New System.Drawing.Point(-240, 0)
        Me.fraSplash.Size = New System.Drawing.Size(240, 269)
        '
        'picSplash
        '
        Me.picSplash.Size = New System.Drawing.Size(240, 269)
        '
        'fraOverview
        '
        Me.fraOverview.Controls.Add(Me.picEditModeDisplayBar)
        Me.fraOverview.Controls.Add(Me.fraEdit)
        Me.fraOverview.Controls.Add(Me.picOver3)
        Me.fraOverview.Controls.Add(Me.picOver2)
        Me.fraOverview.Controls.Add(Me.picOver1)
        Me.fraOverview.Controls.Add(Me.picToolbar2)
        Me.fraOverview.Size = New System.Drawing.Size(240, 270)
        Me.fraOverview.Visible = False
        '
        'picEditModeDisplayBar
        '
        Me.picEditModeDisplayBar.Location = New System.Drawing.Point(67, 146)
        Me.picEditModeDisplayBar.Size = New System.Drawing.Size(240, 13)
        Me.picEditModeDisplayBar.Visible = False
        '
        'fraEdit
        '
        Me.fraEdit.Controls.Add(Me.picEditMode)
        Me.fraEdit.Location = New System.Drawing.Point(8, 181)
        Me.fraEdit.Size = New System.Drawing.Size(224, 64)
        Me.fraEdit.Visible = False
        '
        'picEditMode
        '
        Me.picEditMode.Size = New System.Drawing.Size(224, 64)
        '
        'picOver3
        '
        Me.picOver3.Location = New System.Drawing.Point(1, 35)
        Me.picOver3.Size = New System.Drawing.Size(238, 232)
        '
        'picOver2
        '
        Me.picOver2.Location = New System.Drawing.Point(1, 35)
        Me.picOver2.Size = New System.Drawing.Size(238, 232)
        '
        'picOver1
        '
        Me.picOver1.Location = New System.Drawing.Point(1, 35)
        Me.picOver1.Size = New System.Drawing.Size(238, 232)
        '
        'picToolbar2
        '
        Me.picToolbar2.Size = New System.Drawing.Size(240, 36)
        '
        'fraRegister
        '
        Me.fraRegister.Controls.Add(Me.txtRegistrationCode)
        Me.fraRegister.Controls.Add(Me.lblSerial)
        Me.fraRegister.Size = New System.Drawing.Size(240, 270)
        Me.fraRegister.Visible = False
        '
        'txtRegistrationCode
        '
        Me.txtRegistrationCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtRegistrationCode.Location = New System.Drawing.Point(10, 147)
        Me.txtRegistrationCode.Size = New System.Drawing.Size(220, 21)
        Me.txtRegistrationCode.Text = "< Please enter Registration code here >"
        '
        'lblSerial
        '
        Me.lblSerial.Location = New System.Drawing.Point(89, 94)
        Me.lblSerial.Size = New System.Drawing.Size(91, 21)
        Me.lblSerial.Text = "00000000"
        '
        'picToolbar
        '
        Me.picToolbar.Size = New System.Drawing.Size(240, 36)
        '
        'timToolbar
        '
        Me.timToolbar.Interval = 350
        '
        'fraChart
        '
        Me.fraChart.Controls.Add(Me.picToolbar3)
        Me.fraChart.Size = New System.Drawing.Size(240, 270)
        Me.fraChart.Visible = False
        '
        'picToolbar3
        '
        Me.picToolbar3.Size = New System.Drawing.Size(240, 36)
        '
        'fraChart2
        '
        Me.fraChart2.Controls.Add(Me.picToolbar4)
        Me.fraChart2.Size = New System.Drawing.Size(240, 270)
        Me.fraChart2.Visible = False
        '
        'picToolbar4
        '
        Me.picToolbar4.Size = New System.Drawing.Size(240, 36)
        '
        'fraChart3
        '
        Me.fraChart3.Controls.Add(Me.picToolbar5)
        Me.fraChart3.Size = New System.Drawing.Size(240, 270)
        Me.fraChart3.Visible = False
        '
        'picToolbar5
        '
        Me.picToolbar5.Size = New System.Drawing.Size(240, 36)
        '
        'fraGraph
        '
        Me.fraGraph.Controls.Add(Me.picToolbar6)
        Me.fraGraph.Size = New System.Drawing.Size(240, 270)
        Me.fraGraph.Visible = False
        '
        'picToolbar6
        '
        Me.picToolbar6.Size = New System.Drawing.Size(240, 36)
        '
        'fraCalculatorInput
        '
        Me.fraCalculatorInput.Controls.Add(Me.fraReadout)
        Me.fraCalculatorInput.Controls.Add(Me.txtPayment2)
        Me.fraCalculatorInput.Controls.Add(Me.txtPayment)
        Me.fraCalculatorInput.Location = New System.Drawing.Point(73, 89)
        Me.fraCalculatorInput.Size = New System.Drawing.Size(94, 138)
        Me.fraCalculatorInput.Visible = False
        '
        'fraReadout
        '
        Me.fraReadout.Controls.Add(Me.lblAmount)
        Me.fraReadout.Location = New System.Drawing.Point(5, 5)
        Me.fraReadout.Size = New System.Drawing.Size(82, 11)
        '
        'lblAmount
        '
        Me.lblAmount.Location = New System.Drawing.Point(6, -2)
        Me.lblAmount.Size = New System.Drawing.Size(71, 14)
        Me.lblAmount.Text = "Label6"
        '
        'txtPayment2
        '
        Me.txtPayment2.Location = New System.Drawing.Point(12, 139)
        Me.txtPayment2.Size = New System.Drawing.Size(76, 20)
        Me.txtPayment2.Text = "TextBox1"
        '
        'txtPayment
        '
        Me.txtPayment.Location = New System.Drawing.Point(10, 186)
        Me.txtPayment.Size = New System.Drawing.Size(69, 20)
        Me.txtPayment.Text = "TextBox1"
        '
        'fraHelpDisplay
        '
        Me.fraHelpDisplay.Controls.Add(Me.lstHelp)
        Me.fraHelpDisplay.Controls.Add(Me.picHelpClose)
        Me.fraHelpDisplay.Controls.Add(Me.picHelpTitle)
        Me.fraHelpDisplay.Location = New System.Drawing.Point(0, 35)
        Me.fraHelpDisplay.Size = New System.Drawing.Size(240, 235)
        Me.fraHelpDisplay.Visible = False
        '
        'lstHelp
        '
        Me.lstHelp.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lstHelp.Location = New System.Drawing.Point(1, 12)
        Me.lstHelp.Size = New System.Drawing.Size(238, 200)
        '
        'picHelpClose
        '
        Me.picHelpClose.Location = New System.Drawing.Point(100, 216)
        Me.picHelpClose.Size = New System.Drawing.Size(36, 15)
        '
        'picHelpTitle
        '
        Me.picHelpTitle.Size = New System.Drawing.Size(240, 12)
        '
        'fraProgressBar
        '
        Me.fraProgressBar.Controls.Add(Me.picProgressBar)
        Me.fraProgressBar.Location = New System.Drawing.Point(0, 251)
        Me.fraProgressBar.Size = New System.Drawing.Size(240, 17)
        Me.fraProgressBar.Visible = False
        '
        'picProgressBar
        '
        Me.picProgressBar.Size = New System.Drawing.Size(240, 16)
        '
        'fraReport
        '
        Me.fraReport.Controls.Add(Me.picReportResults)
        Me.fraReport.Controls.Add(Me.lblTo)
        Me.fraReport.Controls.Add(Me.lblFrom)
        Me.fraReport.Controls.Add(Me.picReport)
        Me.fraReport.Controls.Add(Me.picToolbar9)
        Me.fraReport.Size = New System.Drawing.Size(240, 270)
        Me.fraReport.Visible = False
        '
        'picReportResults
        '
        Me.picReportResults.Location = New System.Drawing.Point(14, 69)
        Me.picReportResults.Size = New System.Drawing.Size(211, 172)
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(156, 248)
        Me.lblTo.Size = New System.Drawing.Size(48, 14)
        Me.lblTo.Text = "To"
        Me.lblTo.Visible = False
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(110, 251)
        Me.lblFrom.Size = New System.Drawing.Size(63, 13)
        Me.lblFrom.Text = "From"
        Me.lblFrom.Visible = False
        '
        'picReport
        '
        Me.picReport.Location = New System.Drawing.Point(1, 35)
        Me.picReport.Size = New System.Drawing.Size(238, 232)
        '
        'picToolbar9
        '
        Me.picToolbar9.Size = New System.Drawing.Size(240, 36)
        '
        'TimerYear
        '
        Me.TimerYear.Interval = 500
        '
        'fraSelectDate
        '
        Me.fraSelectDate.Location = New System.Drawing.Point(55, 100)
        Me.fraSelectDate.Size = New System.Drawing.Size(131, 118)
        Me.fraSelectDate.Visible = False
        '
        'mnuOtherTitles
        '
        Me.mnuOtherTitles.Text = "Other Titles"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(240, 312)
        Me.ControlBox = False
        Me.Controls.Add(Me.fraOverview)
        Me.Controls.Add(Me.fraReport)
        Me.Controls.Add(Me.fraHelpDisplay)
        Me.Controls.Add(Me.fraAddNew)
        Me.Controls.Add(Me.fraSetup)
        Me.Controls.Add(Me.fraSelectDate)
        Me.Controls.Add(Me.fraCalculatorInput)
        Me.Controls.Add(Me.fraChart3)
        Me.Controls.Add(Me.fraChart2)
        Me.Controls.Add(Me.fraChart)
        Me.Controls.Add(Me.fraGraph)
        Me.Controls.Add(Me.fraProgressBar)
        Me.Controls.Add(Me.fraRegister)
        Me.Controls.Add(Me.fraSplash)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.white)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblSelectedTask)
        Me.Controls.Add(Me.cmbTask)
        Me.Controls.Add(Me.picMain)
        Me.Controls.Add(Me.picToolbar)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Billable Buddy"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

#End Region


End Class
