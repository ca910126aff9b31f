' Builds the edit-task setup panel inside fraSetup as an eight-row grid. Each row has a small
' hidden text box, a wider picture box, a check box, a narrow picture box and a bold number label
' at its left. Column headings, two top captions and a full-width OK picture loaded from an
' embedded image resource complete the panel. Every control is a form field, so other code on
' frmMain reaches it by name once this has run. fraSetup and ASM_GENERAL must already exist when
' it is called, and STREAM_GENERAL is overwritten with the stream for the OK image.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in three passes: create each control, add it to fraSetup, then set its geometry and
    ''' text. Location values are relative to fraSetup, not to the form. Rows follow a 20-pixel
    ''' pitch from about y=80, so row n sits near 80 + 20*(n-1); row 8 lands at 80 + 140 = 220.
    ''' </summary>
    Private Sub SETUP_EDITTASK_SCREEN_CONTROLS()
        ' Each group below is built in descending order from 8 to 1. The digit in every control
        ' name is the row number, counted from the top of the grid, so picUnit1 is the topmost
        ' unit picture.
        Me.picUnit8 = New System.Windows.Forms.PictureBox
        Me.picUnit7 = New System.Windows.Forms.PictureBox
        Me.picUnit6 = New System.Windows.Forms.PictureBox
        Me.picUnit5 = New System.Windows.Forms.PictureBox
        Me.picUnit4 = New System.Windows.Forms.PictureBox
        Me.picUnit3 = New System.Windows.Forms.PictureBox
        Me.picUnit2 = New System.Windows.Forms.PictureBox
        Me.picUnit1 = New System.Windows.Forms.PictureBox
        ' The check boxes form the column under the "Billable:" heading, one per row.
        Me.chk8 = New System.Windows.Forms.CheckBox
        Me.chk7 = New System.Windows.Forms.CheckBox
        Me.chk6 = New System.Windows.Forms.CheckBox
        Me.chk5 = New System.Windows.Forms.CheckBox
        Me.chk4 = New System.Windows.Forms.CheckBox
        Me.chk3 = New System.Windows.Forms.CheckBox
        Me.chk2 = New System.Windows.Forms.CheckBox
        Me.chk1 = New System.Windows.Forms.CheckBox
        ' The rate text boxes are the leftmost input column of each row; they are created here but
        ' start hidden further down.
        Me.txtRate8 = New System.Windows.Forms.TextBox
        Me.txtRate7 = New System.Windows.Forms.TextBox
        Me.txtRate6 = New System.Windows.Forms.TextBox
        Me.txtRate5 = New System.Windows.Forms.TextBox
        Me.txtRate4 = New System.Windows.Forms.TextBox
        Me.txtRate3 = New System.Windows.Forms.TextBox
        Me.txtRate2 = New System.Windows.Forms.TextBox
        Me.txtRate1 = New System.Windows.Forms.TextBox
        ' Adding to fraSetup before any Location is set still works, because a control's position
        ' takes effect whenever it is assigned. fraSetup must be non-null at this point or the
        ' first Add throws NullReferenceException. Controls added earlier get lower indexes in the
        ' collection, which puts them higher in the z-order wherever controls overlap.
        Me.fraSetup.Controls.Add(Me.picUnit8)
        Me.fraSetup.Controls.Add(Me.picUnit7)
        Me.fraSetup.Controls.Add(Me.picUnit6)
        Me.fraSetup.Controls.Add(Me.picUnit5)
        Me.fraSetup.Controls.Add(Me.picUnit4)
        Me.fraSetup.Controls.Add(Me.picUnit3)
        Me.fraSetup.Controls.Add(Me.picUnit2)
        Me.fraSetup.Controls.Add(Me.picUnit1)
        Me.fraSetup.Controls.Add(Me.chk8)
        Me.fraSetup.Controls.Add(Me.chk7)
        Me.fraSetup.Controls.Add(Me.chk6)
        Me.fraSetup.Controls.Add(Me.chk5)
        Me.fraSetup.Controls.Add(Me.chk4)
        Me.fraSetup.Controls.Add(Me.chk3)
        Me.fraSetup.Controls.Add(Me.chk2)
        Me.fraSetup.Controls.Add(Me.chk1)
        Me.fraSetup.Controls.Add(Me.txtRate8)
        Me.fraSetup.Controls.Add(Me.txtRate7)
        Me.fraSetup.Controls.Add(Me.txtRate6)
        Me.fraSetup.Controls.Add(Me.txtRate5)
        Me.fraSetup.Controls.Add(Me.txtRate4)
        Me.fraSetup.Controls.Add(Me.txtRate3)
        Me.fraSetup.Controls.Add(Me.txtRate2)
        Me.fraSetup.Controls.Add(Me.txtRate1)
        ' Each picDisp_txtRate box pairs by number with the txtRate box of the same row and sits
        ' just to its right, under the "Bill ph:" heading.
        Me.picDisp_txtRate8 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtRate7 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtRate6 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtRate5 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtRate4 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtRate3 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtRate2 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtRate1 = New System.Windows.Forms.PictureBox
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate8)
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate7)
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate6)
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate5)
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate4)
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate3)
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate2)
        Me.fraSetup.Controls.Add(Me.picDisp_txtRate1)
        ' Label16 to Label23 number the rows in reverse order: Label16 shows "8" and Label23 shows
        ' "1".
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.fraSetup.Controls.Add(Me.Label16)
        Me.fraSetup.Controls.Add(Me.Label17)
        Me.fraSetup.Controls.Add(Me.Label18)
        Me.fraSetup.Controls.Add(Me.Label19)
        Me.fraSetup.Controls.Add(Me.Label20)
        Me.fraSetup.Controls.Add(Me.Label21)
        Me.fraSetup.Controls.Add(Me.Label22)
        Me.fraSetup.Controls.Add(Me.Label23)
        ' Label24 to Label30 are fixed captions: four column headings on one line at y=67 and
        ' three captions nearer the top of the panel.
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.fraSetup.Controls.Add(Me.Label24)
        Me.fraSetup.Controls.Add(Me.Label25)
        Me.fraSetup.Controls.Add(Me.Label26)
        Me.fraSetup.Controls.Add(Me.Label27)
        Me.fraSetup.Controls.Add(Me.Label28)
        Me.fraSetup.Controls.Add(Me.Label29)
        Me.fraSetup.Controls.Add(Me.Label30)
        ' The OK control is a PictureBox showing an image, not a Button.
        Me.piccmdOK = New System.Windows.Forms.PictureBox
        Me.fraSetup.Controls.Add(Me.piccmdOK)
        '
        'picUnit8
        '
        Me.picUnit8.Location = New System.Drawing.Point(196, 221)
        ' The unit pictures span x=196 to 231 (35 wide), under the "Unit:" heading at x=198. Row 1
        ' starts at y=81, one pixel below its text box, so the 16-high picture sits inside the
        ' 19-high text box row of 80 to 99.
        Me.picUnit8.Size = New System.Drawing.Size(35, 16)
        '
        'picUnit7
        '
        Me.picUnit7.Location = New System.Drawing.Point(196, 201)
        Me.picUnit7.Size = New System.Drawing.Size(35, 16)
        '
        'picUnit6
        '
        Me.picUnit6.Location = New System.Drawing.Point(196, 181)
        Me.picUnit6.Size = New System.Drawing.Size(35, 16)
        '
        'picUnit5
        '
        Me.picUnit5.Location = New System.Drawing.Point(196, 161)
        Me.picUnit5.Size = New System.Drawing.Size(35, 16)
        '
        'picUnit4
        '
        Me.picUnit4.Location = New System.Drawing.Point(196, 141)
        Me.picUnit4.Size = New System.Drawing.Size(35, 16)
        '
        'picUnit3
        '
        Me.picUnit3.Location = New System.Drawing.Point(196, 121)
        Me.picUnit3.Size = New System.Drawing.Size(35, 16)
        '
        'picUnit2
        '
        Me.picUnit2.Location = New System.Drawing.Point(196, 101)
        Me.picUnit2.Size = New System.Drawing.Size(35, 16)
        '
        'picUnit1
        '
        Me.picUnit1.Location = New System.Drawing.Point(196, 81)
        Me.picUnit1.Size = New System.Drawing.Size(35, 16)
        '
        'chk8
        '
        Me.chk8.Location = New System.Drawing.Point(166, 222)
        ' The check boxes are 22 by 15 at x=166, each one pixel lower than the unit picture in its
        ' row (y=82 for row 1), so they stay within the same 20-pixel row band.
        Me.chk8.Size = New System.Drawing.Size(22, 15)
        '
        'chk7
        '
        Me.chk7.Location = New System.Drawing.Point(166, 202)
        Me.chk7.Size = New System.Drawing.Size(22, 15)
        '
        'chk6
        '
        Me.chk6.Location = New System.Drawing.Point(166, 182)
        Me.chk6.Size = New System.Drawing.Size(22, 15)
        '
        'chk5
        '
        Me.chk5.Location = New System.Drawing.Point(166, 162)
        Me.chk5.Size = New System.Drawing.Size(22, 15)
        '
        'chk4
        '
        Me.chk4.Location = New System.Drawing.Point(166, 142)
        Me.chk4.Size = New System.Drawing.Size(22, 15)
        '
        'chk3
        '
        Me.chk3.Location = New System.Drawing.Point(166, 122)
        Me.chk3.Size = New System.Drawing.Size(22, 15)
        '
        'chk2
        '
        Me.chk2.Location = New System.Drawing.Point(166, 102)
        Me.chk2.Size = New System.Drawing.Size(22, 15)
        '
        'chk1
        '
        Me.chk1.Location = New System.Drawing.Point(166, 82)
        Me.chk1.Size = New System.Drawing.Size(22, 15)
        '
        'txtRate8
        '
        Me.txtRate8.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate8.Location = New System.Drawing.Point(82, 220)
        Me.txtRate8.Size = New System.Drawing.Size(17, 19)
        ' "TextBox1" is placeholder text that stays until other code assigns a value; with Visible
        ' set to False it is not shown meanwhile.
        Me.txtRate8.Text = "TextBox1"
        Me.txtRate8.Visible = False
        '
        'txtRate7
        '
        Me.txtRate7.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate7.Location = New System.Drawing.Point(82, 200)
        Me.txtRate7.Size = New System.Drawing.Size(17, 19)
        Me.txtRate7.Text = "TextBox1"
        Me.txtRate7.Visible = False
        '
        'txtRate6
        '
        Me.txtRate6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate6.Location = New System.Drawing.Point(82, 180)
        Me.txtRate6.Size = New System.Drawing.Size(17, 19)
        Me.txtRate6.Text = "TextBox1"
        Me.txtRate6.Visible = False
        '
        'txtRate5
        '
        Me.txtRate5.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate5.Location = New System.Drawing.Point(82, 160)
        Me.txtRate5.Size = New System.Drawing.Size(17, 19)
        Me.txtRate5.Text = "TextBox1"
        Me.txtRate5.Visible = False
        '
        'txtRate4
        '
        Me.txtRate4.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate4.Location = New System.Drawing.Point(82, 140)
        Me.txtRate4.Size = New System.Drawing.Size(17, 19)
        Me.txtRate4.Text = "TextBox1"
        Me.txtRate4.Visible = False
        '
        'txtRate3
        '
        Me.txtRate3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate3.Location = New System.Drawing.Point(82, 120)
        ' Rows 1 to 3 use narrower boxes than rows 4 to 8: 16 wide here and for row 2, 15 for row
        ' 1, against 17 for the rest. Row 1 also starts one pixel further right, at x=83.
        Me.txtRate3.Size = New System.Drawing.Size(16, 19)
        Me.txtRate3.Text = "TextBox1"
        Me.txtRate3.Visible = False
        '
        'txtRate2
        '
        Me.txtRate2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate2.Location = New System.Drawing.Point(82, 100)
        Me.txtRate2.Size = New System.Drawing.Size(16, 19)
        Me.txtRate2.Text = "TextBox1"
        Me.txtRate2.Visible = False
        '
        'txtRate1
        '
        Me.txtRate1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtRate1.Location = New System.Drawing.Point(83, 80)
        Me.txtRate1.Size = New System.Drawing.Size(15, 19)
        Me.txtRate1.Text = "TextBox1"
        Me.txtRate1.Visible = False
        '
        'picDisp_txtRate8
        '
        Me.picDisp_txtRate8.Location = New System.Drawing.Point(102, 220)
        ' The display boxes are 48 by 19, the same height as the text boxes. They span x=102 to
        ' 150, so they end before the check-box column at x=166.
        Me.picDisp_txtRate8.Size = New System.Drawing.Size(48, 19)
        '
        'picDisp_txtRate7
        '
        Me.picDisp_txtRate7.Location = New System.Drawing.Point(102, 200)
        Me.picDisp_txtRate7.Size = New System.Drawing.Size(48, 19)
        '
        'picDisp_txtRate6
        '
        Me.picDisp_txtRate6.Location = New System.Drawing.Point(102, 180)
        Me.picDisp_txtRate6.Size = New System.Drawing.Size(48, 19)
        '
        'picDisp_txtRate5
        '
        Me.picDisp_txtRate5.Location = New System.Drawing.Point(102, 160)
        Me.picDisp_txtRate5.Size = New System.Drawing.Size(48, 19)
        '
        'picDisp_txtRate4
        '
        Me.picDisp_txtRate4.Location = New System.Drawing.Point(101, 140)
        Me.picDisp_txtRate4.Size = New System.Drawing.Size(48, 19)
        '
        'picDisp_txtRate3
        '
        Me.picDisp_txtRate3.Location = New System.Drawing.Point(102, 120)
        Me.picDisp_txtRate3.Size = New System.Drawing.Size(48, 19)
        '
        'picDisp_txtRate2
        '
        Me.picDisp_txtRate2.Location = New System.Drawing.Point(102, 100)
        Me.picDisp_txtRate2.Size = New System.Drawing.Size(48, 19)
        '
        'picDisp_txtRate1
        '
        Me.picDisp_txtRate1.Location = New System.Drawing.Point(102, 80)
        Me.picDisp_txtRate1.Size = New System.Drawing.Size(48, 19)
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        ' The number labels sit at x=4, 14 wide, left of the "Text:" heading at x=20. Their y
        ' values roughly follow the rows, from 222 for row 8 down to 84 for row 1. Rows 7 and 4
        ' are at 204 and 144, not the 202 and 142 the 20-pixel pitch would give.
        Me.Label16.Location = New System.Drawing.Point(4, 222)
        Me.Label16.Size = New System.Drawing.Size(14, 18)
        Me.Label16.Text = "8"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(4, 204)
        Me.Label17.Size = New System.Drawing.Size(14, 18)
        Me.Label17.Text = "7"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.Location = New System.Drawing.Point(4, 182)
        Me.Label18.Size = New System.Drawing.Size(14, 18)
        Me.Label18.Text = "6"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.Location = New System.Drawing.Point(4, 162)
        Me.Label19.Size = New System.Drawing.Size(14, 18)
        Me.Label19.Text = "5"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(4, 144)
        Me.Label20.Size = New System.Drawing.Size(14, 18)
        Me.Label20.Text = "4"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.Location = New System.Drawing.Point(4, 124)
        Me.Label21.Size = New System.Drawing.Size(14, 18)
        Me.Label21.Text = "3"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label22.Location = New System.Drawing.Point(4, 104)
        Me.Label22.Size = New System.Drawing.Size(14, 18)
        Me.Label22.Text = "2"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.Location = New System.Drawing.Point(4, 84)
        Me.Label23.Size = New System.Drawing.Size(14, 18)
        Me.Label23.Text = "1"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        ' The headings on y=67 map to the columns below them. "Unit:" is over the unit pictures at
        ' 196, "Billable:" at 152 is over the check boxes at 166, and "Bill ph:" at 102 is over
        ' the display boxes. "Text:" spans 20 to 91, covering the text boxes at x=82.
        Me.Label24.Location = New System.Drawing.Point(198, 67)
        Me.Label24.Size = New System.Drawing.Size(33, 14)
        Me.Label24.Text = "Unit:"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label25.Location = New System.Drawing.Point(152, 67)
        Me.Label25.Size = New System.Drawing.Size(44, 13)
        Me.Label25.Text = "Billable:"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label26.Location = New System.Drawing.Point(102, 67)
        Me.Label26.Size = New System.Drawing.Size(41, 13)
        Me.Label26.Text = "Bill ph:"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label27.Location = New System.Drawing.Point(20, 67)
        Me.Label27.Size = New System.Drawing.Size(71, 13)
        Me.Label27.Text = "Text:"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        ' Label28 sits at y=35 and is only 10 high, below the two top captions at y=2. No control
        ' built in this method sits beside these three captions.
        Me.Label28.Location = New System.Drawing.Point(8, 35)
        Me.Label28.Size = New System.Drawing.Size(86, 10)
        Me.Label28.Text = "Description:"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label29.Location = New System.Drawing.Point(152, 2)
        Me.Label29.Size = New System.Drawing.Size(86, 12)
        Me.Label29.Text = "Hours in Day:"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label30.Location = New System.Drawing.Point(10, 2)
        Me.Label30.Size = New System.Drawing.Size(96, 12)
        Me.Label30.Text = "Task Group Name:"
        '
        'piccmdOK
        '
        Me.piccmdOK.Location = New System.Drawing.Point(4, 247)
        ' The OK strip starts at x=4 and is 234 wide, so it ends at 238, just past the unit
        ' column's right edge at 231. At y=247 it also clears row 8, whose boxes end at 220 + 19 =
        ' 239.
        Me.piccmdOK.Size = New System.Drawing.Size(234, 18)
        ' The resource name must match the embedded resource exactly, including its namespace
        ' prefix. If nothing matches, GetManifestResourceStream returns Nothing and the Bitmap
        ' constructor on the next line throws.
        Me.STREAM_GENERAL = Me.ASM_GENERAL.GetManifestResourceStream("BillableBuddy.OK.gif")
        ' A Bitmap built from a stream needs that stream to stay open for as long as the image is
        ' in use. STREAM_GENERAL must therefore not be closed or disposed while piccmdOK shows
        ' this picture, or later painting can fail.
        Me.piccmdOK.Image = New System.Drawing.Bitmap(Me.STREAM_GENERAL)
    End Sub

End Class
