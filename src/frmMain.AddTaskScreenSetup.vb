Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the add-task page inside fraAddNew and resets it to its starting values. The first
    ''' half creates, attaches and places eight numbered rows of controls, plus the header fields
    ''' and a bottom picture. The second half overwrites the placeholder texts, sets the per-row
    ''' entries in intButtonType2 and loads the cancel picture from an embedded resource. fraAddNew,
    ''' intButtonType2 (with indexes up to 8) and ASM_GENERAL must already exist before the call.
    ''' Each call creates new control instances and adds them to fraAddNew, so a second call adds a
    ''' second set beside the first rather than reusing it.
    ''' </summary>
    Private Sub SETUP_ADDTASK_SCREEN_CONTROLS()
        '*****************************
        '*****ADDNEW PAGE CONTRLS*****
        '*****************************
        Me.picAddType8 = New System.Windows.Forms.PictureBox
        Me.picAddType7 = New System.Windows.Forms.PictureBox
        Me.picAddType6 = New System.Windows.Forms.PictureBox
        Me.picAddType5 = New System.Windows.Forms.PictureBox
        Me.picAddType4 = New System.Windows.Forms.PictureBox
        Me.picAddType3 = New System.Windows.Forms.PictureBox
        Me.picAddType2 = New System.Windows.Forms.PictureBox
        Me.picAddType1 = New System.Windows.Forms.PictureBox
        ' Controls.Add appends to the collection, and a lower index sits higher in the z-order.
        ' These picture boxes are added first, so they are drawn above anything added later that
        ' overlaps them.
        Me.fraAddNew.Controls.Add(Me.picAddType8)
        Me.fraAddNew.Controls.Add(Me.picAddType7)
        Me.fraAddNew.Controls.Add(Me.picAddType6)
        Me.fraAddNew.Controls.Add(Me.picAddType5)
        Me.fraAddNew.Controls.Add(Me.picAddType4)
        Me.fraAddNew.Controls.Add(Me.picAddType3)
        Me.fraAddNew.Controls.Add(Me.picAddType2)
        Me.fraAddNew.Controls.Add(Me.picAddType1)

        'picAddType8
        Me.picAddType8.Location = New System.Drawing.Point(196, 221)
        Me.picAddType8.Size = New System.Drawing.Size(35, 16)
        'picAddType7
        Me.picAddType7.Location = New System.Drawing.Point(196, 201)
        Me.picAddType7.Size = New System.Drawing.Size(35, 16)
        'picAddType6
        Me.picAddType6.Location = New System.Drawing.Point(196, 181)
        Me.picAddType6.Size = New System.Drawing.Size(35, 16)
        'picAddType5
        Me.picAddType5.Location = New System.Drawing.Point(196, 161)
        Me.picAddType5.Size = New System.Drawing.Size(35, 16)
        'picAddType4
        Me.picAddType4.Location = New System.Drawing.Point(196, 141)
        Me.picAddType4.Size = New System.Drawing.Size(35, 16)
        'picAddType3
        Me.picAddType3.Location = New System.Drawing.Point(196, 121)
        Me.picAddType3.Size = New System.Drawing.Size(35, 16)
        'picAddType2
        Me.picAddType2.Location = New System.Drawing.Point(196, 101)
        Me.picAddType2.Size = New System.Drawing.Size(35, 16)
        'picAddType1
        Me.picAddType1.Location = New System.Drawing.Point(196, 81)
        Me.picAddType1.Size = New System.Drawing.Size(35, 16)

        ' Every row gets a check box, a rate text box and a sub-text box. The three header text
        ' boxes (name, hours, description) are created once and do not belong to any row.
        Me.chkAdd8 = New System.Windows.Forms.CheckBox
        Me.chkAdd7 = New System.Windows.Forms.CheckBox
        Me.chkAdd6 = New System.Windows.Forms.CheckBox
        Me.chkAdd5 = New System.Windows.Forms.CheckBox
        Me.chkAdd4 = New System.Windows.Forms.CheckBox
        Me.chkAdd3 = New System.Windows.Forms.CheckBox
        Me.chkAdd2 = New System.Windows.Forms.CheckBox
        Me.chkAdd1 = New System.Windows.Forms.CheckBox
        Me.txtAddRate8 = New System.Windows.Forms.TextBox
        Me.txtAddRate7 = New System.Windows.Forms.TextBox
        Me.txtAddRate6 = New System.Windows.Forms.TextBox
        Me.txtAddRate5 = New System.Windows.Forms.TextBox
        Me.txtAddRate4 = New System.Windows.Forms.TextBox
        Me.txtAddRate3 = New System.Windows.Forms.TextBox
        Me.txtAddRate2 = New System.Windows.Forms.TextBox
        Me.txtAddRate1 = New System.Windows.Forms.TextBox
        Me.txtHoursInDayAdd = New System.Windows.Forms.TextBox
        Me.txtNameAdd = New System.Windows.Forms.TextBox
        Me.txtDescAdd = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd8 = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd7 = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd6 = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd5 = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd4 = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd3 = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd2 = New System.Windows.Forms.TextBox
        Me.txtSubTextAdd1 = New System.Windows.Forms.TextBox

        ' The rate boxes are added before the sub-text boxes, so they sit above them in the
        ' z-order. That matters because the two overlap horizontally on each row, as the positions
        ' further down show.
        Me.fraAddNew.Controls.Add(Me.chkAdd8)
        Me.fraAddNew.Controls.Add(Me.chkAdd7)
        Me.fraAddNew.Controls.Add(Me.chkAdd6)
        Me.fraAddNew.Controls.Add(Me.chkAdd5)
        Me.fraAddNew.Controls.Add(Me.chkAdd4)
        Me.fraAddNew.Controls.Add(Me.chkAdd3)
        Me.fraAddNew.Controls.Add(Me.chkAdd2)
        Me.fraAddNew.Controls.Add(Me.chkAdd1)
        Me.fraAddNew.Controls.Add(Me.txtAddRate8)
        Me.fraAddNew.Controls.Add(Me.txtAddRate7)
        Me.fraAddNew.Controls.Add(Me.txtAddRate6)
        Me.fraAddNew.Controls.Add(Me.txtAddRate5)
        Me.fraAddNew.Controls.Add(Me.txtAddRate4)
        Me.fraAddNew.Controls.Add(Me.txtAddRate3)
        Me.fraAddNew.Controls.Add(Me.txtAddRate2)
        Me.fraAddNew.Controls.Add(Me.txtAddRate1)
        Me.fraAddNew.Controls.Add(Me.txtHoursInDayAdd)
        Me.fraAddNew.Controls.Add(Me.txtNameAdd)
        Me.fraAddNew.Controls.Add(Me.txtDescAdd)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd8)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd7)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd6)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd5)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd4)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd3)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd2)
        Me.fraAddNew.Controls.Add(Me.txtSubTextAdd1)

        ' Label8 to Label15 are the row number labels. Label8 shows "1" and Label15 shows "8", so
        ' the label index is the row number plus 7.
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.fraAddNew.Controls.Add(Me.Label15)
        Me.fraAddNew.Controls.Add(Me.Label14)
        Me.fraAddNew.Controls.Add(Me.Label13)
        Me.fraAddNew.Controls.Add(Me.Label12)
        Me.fraAddNew.Controls.Add(Me.Label11)
        Me.fraAddNew.Controls.Add(Me.Label10)
        Me.fraAddNew.Controls.Add(Me.Label9)
        Me.fraAddNew.Controls.Add(Me.Label8)

        ' A second picture box per row, placed in the "Bill ph:" column between the text column
        ' and the check box column.
        Me.picDisp_txtAddRate8 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtAddRate7 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtAddRate6 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtAddRate5 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtAddRate4 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtAddRate3 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtAddRate2 = New System.Windows.Forms.PictureBox
        Me.picDisp_txtAddRate1 = New System.Windows.Forms.PictureBox
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate8)
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate7)
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate6)
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate5)
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate4)
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate3)
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate2)
        Me.fraAddNew.Controls.Add(Me.picDisp_txtAddRate1)


        ' Header labels for the name, description, hours and column titles. Label2 is created and
        ' added separately, just after the others.
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.fraAddNew.Controls.Add(Me.Label7)
        Me.fraAddNew.Controls.Add(Me.Label6)
        Me.fraAddNew.Controls.Add(Me.Label5)
        Me.fraAddNew.Controls.Add(Me.Label4)
        Me.fraAddNew.Controls.Add(Me.Label3)
        Me.fraAddNew.Controls.Add(Me.Label1)
        Me.Label2 = New System.Windows.Forms.Label
        Me.fraAddNew.Controls.Add(Me.Label2)

        'ADD PICTURE CANCEL
        Me.piccmdADDTASKCANCEL = New System.Windows.Forms.PictureBox
        ' The cancel picture is added last of all the frame's controls, so it sits lowest in the
        ' z-order. It does not overlap any row, because it lies below row 8.
        Me.fraAddNew.Controls.Add(Me.piccmdADDTASKCANCEL)

        ' Check boxes follow the same 20-pixel row step at y = 62 + 20n, at x = 166 under the
        ' "Billable:" header. Row 1 is at 82 and row 8 at 222.
        Me.chkAdd8.Location = New System.Drawing.Point(166, 222)
        Me.chkAdd8.Size = New System.Drawing.Size(22, 15)
        Me.chkAdd7.Location = New System.Drawing.Point(166, 202)
        Me.chkAdd7.Size = New System.Drawing.Size(22, 15)
        Me.chkAdd6.Location = New System.Drawing.Point(166, 182)
        Me.chkAdd6.Size = New System.Drawing.Size(22, 15)
        Me.chkAdd5.Location = New System.Drawing.Point(166, 162)
        Me.chkAdd5.Size = New System.Drawing.Size(22, 15)
        Me.chkAdd4.Location = New System.Drawing.Point(166, 142)
        Me.chkAdd4.Size = New System.Drawing.Size(22, 15)
        Me.chkAdd3.Location = New System.Drawing.Point(166, 122)
        Me.chkAdd3.Size = New System.Drawing.Size(22, 15)
        Me.chkAdd2.Location = New System.Drawing.Point(166, 102)
        Me.chkAdd2.Size = New System.Drawing.Size(22, 15)
        Me.chkAdd1.Location = New System.Drawing.Point(166, 82)
        Me.chkAdd1.Size = New System.Drawing.Size(22, 15)

        ' Rate boxes start hidden at x 66 to 68 and are 25 to 29 wide, so each one spans roughly x
        ' 66 to 95. The sub-text box on the same row spans x 20 to 94, so a rate box made visible
        ' would cover the right end of that text box. Because of the z-order set above, the rate
        ' box would appear on top.
        Me.txtAddRate8.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate8.Location = New System.Drawing.Point(66, 220)
        Me.txtAddRate8.Size = New System.Drawing.Size(29, 19)
        ' "TextBox1" is only a placeholder. The reset section below replaces it with a formatted
        ' zero for every rate box, so any new text box added here needs a matching reset there.
        Me.txtAddRate8.Text = "TextBox1"
        Me.txtAddRate8.Visible = False

        Me.txtAddRate7.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate7.Location = New System.Drawing.Point(68, 200)
        Me.txtAddRate7.Size = New System.Drawing.Size(27, 19)
        Me.txtAddRate7.Text = "TextBox1"
        Me.txtAddRate7.Visible = False

        Me.txtAddRate6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate6.Location = New System.Drawing.Point(66, 180)
        Me.txtAddRate6.Size = New System.Drawing.Size(29, 19)
        Me.txtAddRate6.Text = "TextBox1"
        Me.txtAddRate6.Visible = False

        Me.txtAddRate5.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate5.Location = New System.Drawing.Point(68, 160)
        Me.txtAddRate5.Size = New System.Drawing.Size(27, 19)
        Me.txtAddRate5.Text = "TextBox1"
        Me.txtAddRate5.Visible = False

        Me.txtAddRate4.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate4.Location = New System.Drawing.Point(68, 140)
        Me.txtAddRate4.Size = New System.Drawing.Size(27, 19)
        Me.txtAddRate4.Text = "TextBox1"
        Me.txtAddRate4.Visible = False

        Me.txtAddRate3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate3.Location = New System.Drawing.Point(68, 120)
        Me.txtAddRate3.Size = New System.Drawing.Size(26, 19)
        Me.txtAddRate3.Text = "TextBox1"
        Me.txtAddRate3.Visible = False

        Me.txtAddRate2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate2.Location = New System.Drawing.Point(68, 100)
        Me.txtAddRate2.Size = New System.Drawing.Size(25, 19)
        Me.txtAddRate2.Text = "TextBox1"
        Me.txtAddRate2.Visible = False

        Me.txtAddRate1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtAddRate1.Location = New System.Drawing.Point(68, 81)
        Me.txtAddRate1.Size = New System.Drawing.Size(26, 19)
        Me.txtAddRate1.Text = "TextBox1"
        Me.txtAddRate1.Visible = False

        ' The hours box sits at (152, 14), directly under Label2 at (152, 2), in the same row as
        ' the name box.
        Me.txtHoursInDayAdd.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtHoursInDayAdd.Location = New System.Drawing.Point(152, 14)
        Me.txtHoursInDayAdd.Size = New System.Drawing.Size(80, 19)
        Me.txtHoursInDayAdd.Text = "TextBox1"

        Me.txtNameAdd.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtNameAdd.Location = New System.Drawing.Point(8, 14)
        Me.txtNameAdd.Size = New System.Drawing.Size(85, 19)
        Me.txtNameAdd.Text = "TextBox1"

        ' The description box is 225 wide from x = 8, so it ends at x = 233. That stretches across
        ' nearly the whole frame, under Label3.
        Me.txtDescAdd.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtDescAdd.Location = New System.Drawing.Point(8, 46)
        Me.txtDescAdd.Size = New System.Drawing.Size(225, 19)
        Me.txtDescAdd.Text = "TextBox1"

        Me.txtSubTextAdd8.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd8.Location = New System.Drawing.Point(20, 220)
        Me.txtSubTextAdd8.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd8.Text = "TextBox1"
        ' MaxLength = 8 limits what the user can type into each sub-text box. In WinForms it does
        ' not limit text assigned from code, so values loaded programmatically can be longer than
        ' 8 characters.
        Me.txtSubTextAdd8.MaxLength = 8

        Me.txtSubTextAdd7.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd7.Location = New System.Drawing.Point(20, 200)
        Me.txtSubTextAdd7.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd7.Text = "TextBox1"
        Me.txtSubTextAdd7.MaxLength = 8

        Me.txtSubTextAdd6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd6.Location = New System.Drawing.Point(20, 180)
        Me.txtSubTextAdd6.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd6.Text = "TextBox1"
        Me.txtSubTextAdd6.MaxLength = 8

        Me.txtSubTextAdd5.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd5.Location = New System.Drawing.Point(20, 160)
        Me.txtSubTextAdd5.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd5.Text = "TextBox1"
        Me.txtSubTextAdd5.MaxLength = 8

        Me.txtSubTextAdd4.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd4.Location = New System.Drawing.Point(20, 140)
        Me.txtSubTextAdd4.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd4.Text = "TextBox1"
        Me.txtSubTextAdd4.MaxLength = 8

        Me.txtSubTextAdd3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd3.Location = New System.Drawing.Point(20, 120)
        Me.txtSubTextAdd3.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd3.Text = "TextBox1"
        Me.txtSubTextAdd3.MaxLength = 8

        Me.txtSubTextAdd2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd2.Location = New System.Drawing.Point(20, 100)
        Me.txtSubTextAdd2.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd2.Text = "TextBox1"
        Me.txtSubTextAdd2.MaxLength = 8

        Me.txtSubTextAdd1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubTextAdd1.Location = New System.Drawing.Point(20, 80)
        Me.txtSubTextAdd1.Size = New System.Drawing.Size(74, 19)
        Me.txtSubTextAdd1.Text = "TextBox1"
        Me.txtSubTextAdd1.MaxLength = 8

        ' The row number labels sit at x = 4, left of the sub-text boxes that start at x = 20.
        ' Their y values step by about 20 but not exactly: row 5 is at 162, where the row 1 offset
        ' of 84 would give 164.
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(4, 222)
        Me.Label15.Size = New System.Drawing.Size(14, 18)
        Me.Label15.Text = "8"
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.Location = New System.Drawing.Point(4, 204)
        Me.Label14.Size = New System.Drawing.Size(14, 18)
        Me.Label14.Text = "7"
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(4, 182)
        Me.Label13.Size = New System.Drawing.Size(14, 18)
        Me.Label13.Text = "6"
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(4, 162)
        Me.Label12.Size = New System.Drawing.Size(14, 18)
        Me.Label12.Text = "5"
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(4, 144)
        Me.Label11.Size = New System.Drawing.Size(14, 18)
        Me.Label11.Text = "4"
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(4, 124)
        Me.Label10.Size = New System.Drawing.Size(14, 18)
        Me.Label10.Text = "3"
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(4, 104)
        Me.Label9.Size = New System.Drawing.Size(14, 18)
        Me.Label9.Text = "2"
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(4, 84)
        Me.Label8.Size = New System.Drawing.Size(14, 18)
        Me.Label8.Text = "1"

        ' These boxes are 48 wide from x = 102 (x = 101 for row 7), so they end near x = 150. That
        ' leaves a small gap before the check boxes at x = 166.
        Me.picDisp_txtAddRate8.Location = New System.Drawing.Point(102, 220)
        Me.picDisp_txtAddRate8.Size = New System.Drawing.Size(48, 19)
        Me.picDisp_txtAddRate7.Location = New System.Drawing.Point(101, 200)
        Me.picDisp_txtAddRate7.Size = New System.Drawing.Size(48, 19)
        Me.picDisp_txtAddRate6.Location = New System.Drawing.Point(102, 180)
        Me.picDisp_txtAddRate6.Size = New System.Drawing.Size(48, 19)
        Me.picDisp_txtAddRate5.Location = New System.Drawing.Point(102, 160)
        Me.picDisp_txtAddRate5.Size = New System.Drawing.Size(48, 19)
        Me.picDisp_txtAddRate4.Location = New System.Drawing.Point(102, 140)
        Me.picDisp_txtAddRate4.Size = New System.Drawing.Size(48, 19)
        Me.picDisp_txtAddRate3.Location = New System.Drawing.Point(102, 120)
        Me.picDisp_txtAddRate3.Size = New System.Drawing.Size(48, 19)
        Me.picDisp_txtAddRate2.Location = New System.Drawing.Point(102, 100)
        Me.picDisp_txtAddRate2.Size = New System.Drawing.Size(48, 19)
        Me.picDisp_txtAddRate1.Location = New System.Drawing.Point(102, 80)
        Me.picDisp_txtAddRate1.Size = New System.Drawing.Size(48, 19)

        ' Each column title shares its x with the column it heads, all on a single line at y = 67.
        ' "Text:" sits at x = 20 over the sub-text boxes, "Bill ph:" at 102 over the picDisp
        ' boxes, "Billable:" at 152 just left of the check boxes at 166, and "Unit:" at 198 over
        ' the picAddType boxes at 196.
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(198, 67)
        Me.Label7.Size = New System.Drawing.Size(33, 14)
        Me.Label7.Text = "Unit:"
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(152, 67)
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.Text = "Billable:"
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(102, 67)
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.Text = "Bill ph:"
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(20, 67)
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.Text = "Text:"
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(8, 35)
        Me.Label3.Size = New System.Drawing.Size(86, 10)
        Me.Label3.Text = "Description:"
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Size = New System.Drawing.Size(96, 12)
        Me.Label1.Text = "Task Group Name:"

        Me.Label2.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        ' Label2 sits at x = 152 like the hours box, so the two stay vertically aligned.
        Me.Label2.Location = New System.Drawing.Point(152, 2)
        Me.Label2.Size = New System.Drawing.Size(86, 12)
        Me.Label2.Text = "Hours in Day:"

        ' The cancel picture starts at x = 4 and is 234 wide, spanning x 4 to 238, just below row
        ' 8 (which ends near y = 240).
        Me.piccmdADDTASKCANCEL.Location = New System.Drawing.Point(4, 247)
        Me.piccmdADDTASKCANCEL.Size = New System.Drawing.Size(234, 18)


        '************************************
        '**** SET UP ADDTASK SCREEN CONTROLS
        '************************************

        txtNameAdd.Text = ""
        ' The reset section starts here, replacing the "TextBox1" placeholders set above. Name and
        ' description start empty.
        txtDescAdd.Text = ""

        ' FormatNumber turns the string "8" into a number with two decimals, a leading digit and
        ' no digit grouping. Under a culture that uses a point as the decimal separator this gives
        ' "8.00"; under one that uses a comma it gives "8,00". Any later code that parses this box
        ' must therefore accept the current culture's separator.
        txtHoursInDayAdd.Text = FormatNumber("8", 2, TriState.True, TriState.False, TriState.False)

        ' All eight sub-text boxes start empty, so a row with no text can be told apart from one
        ' the user filled in.
        txtSubTextAdd1.Text = ""
        txtSubTextAdd2.Text = ""
        txtSubTextAdd3.Text = ""
        txtSubTextAdd4.Text = ""
        txtSubTextAdd5.Text = ""
        txtSubTextAdd6.Text = ""
        txtSubTextAdd7.Text = ""
        txtSubTextAdd8.Text = ""

        ' Each hidden rate box gets the same two-decimal format as the hours box, so a row with no
        ' rate reads "0.00" in a point-decimal culture. That keeps every rate box holding a
        ' formatted number even when the user never touches it.
        txtAddRate1.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtAddRate2.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtAddRate3.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtAddRate4.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtAddRate5.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtAddRate6.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtAddRate7.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        txtAddRate8.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)

        ' Every row starts unchecked in the "Billable:" column.
        chkAdd1.Checked = False
        chkAdd2.Checked = False
        chkAdd3.Checked = False
        chkAdd4.Checked = False
        chkAdd5.Checked = False
        chkAdd6.Checked = False
        chkAdd7.Checked = False
        chkAdd8.Checked = False

        ' Indexes 1 to 8 match the row suffixes used by the controls, and each is set to 1. Index
        ' 0, if the array has one, is left as it was, so code that loops over this array should
        ' start at 1.
        intButtonType2(1) = 1
        intButtonType2(2) = 1
        intButtonType2(3) = 1
        intButtonType2(4) = 1
        intButtonType2(5) = 1
        intButtonType2(6) = 1
        intButtonType2(7) = 1
        intButtonType2(8) = 1

        '****************
        'GET PICTURES
        '****************
        'cmdADDTASKCANCEL button
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.ADDTASKCANCEL.gif")
        ' GetManifestResourceStream returns Nothing when no resource has that exact name, and the
        ' Bitmap constructor then throws. Renaming the embedded file or the root namespace
        ' therefore breaks this line at run time. GDI+ may read from the source stream for as long
        ' as the bitmap lives, so closing the stream held in STREAM_GENERAL while this image is
        ' shown can break drawing.
        piccmdADDTASKCANCEL.Image = New System.Drawing.Bitmap(STREAM_GENERAL)

    End Sub
End Class
