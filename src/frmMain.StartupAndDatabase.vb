' Starts the main form and prepares its local SQL Server CE database. Main brings an already
' running window forward instead of starting a second one; otherwise the form's Load handler runs.
' Load loads embedded images into shared bitmaps, reads the decimal and date order of the regional
' settings, and on first run builds the database through Initialise_Database and
' CreateDefaultTask. It then opens the shared connection cn and fills the display, reporting steps
' 1 to 8 to DrawProgress. The database helpers share cn, cmd, dtr, SQL1 and iCID, and take new IDs
' from a one-row CurrentID table, so cn must be open before any of them runs.
Imports System.Data
Imports System.IO
Imports System.Threading
Imports System.Globalization.DateTimeFormatInfo
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Entry point. FindWindow looks for a top-level window titled "Billable Buddy" and returns its
    ''' handle, or zero if there is none; any nonzero handle counts as True here, so a second launch
    ''' only brings the existing window to the front.
    ''' </summary>
    Public Shared Sub Main()
        Dim intTerminateMe As Integer
        intTerminateMe = FindWindow(Nothing, "Billable Buddy")
        If intTerminateMe Then
            SetForegroundWindow(intTerminateMe)
        Else
            Application.Run(New frmMain)
        End If
    End Sub
#End Region

#Region " frmMain_Load() "
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        flgInvalidRegionalSettings = False
        If flgInvalidRegionalSettings = True Then
            Application.Exit()
        Else

            lstHelp.Font = HelpFont


            ' ********************* DETECT EURO OR ENGLISH AMOUNT FORMAT *********************

            If Mid(FormatNumber("0", 2, TriState.True, TriState.False, TriState.False), 2, 1) = "," Then
                ' The test above formats zero with two decimals and a leading digit, giving "0,00"
                ' under comma-decimal settings or "0.00" otherwise, so the second character is the
                ' decimal separator.
                flgEuropeanAmountFormat = True
            Else
                flgEuropeanAmountFormat = False
            End If


            datTimeBefore = Now

            ' Set the left position of all forms to zero
            fraAddNew.Left = 0
            fraOverview.Left = 0
            fraSetup.Left = 0
            fraSplash.Left = 0

            '****************************************************************************************
            ' Get Resource Bitmaps to appropriate objects
            '****************************************************************************************

            ' IMAGE SPLASH ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.splash.gif")
            picSplash.Image = New Bitmap(STREAM_GENERAL)
            ' The splash gets its own bitmap with a Graphics object kept on it, so it can be drawn
            ' on while loading continues. The first bitmap has read the stream to its end, so the
            ' resource is opened again for this one.
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.splash.gif")
            objDisplayBitmap_SplashObject = New Bitmap(STREAM_GENERAL)
            objDisplay_SplashObject = Graphics.FromImage(objDisplayBitmap_SplashObject)
            picSplash.Image = objDisplayBitmap_SplashObject

            ' Refresh it....
            fraSplash.BringToFront()
            ' Load runs before the form's message loop paints anything, so Refresh forces the
            ' splash to draw now and stay visible while the rest of this handler runs.
            fraSplash.Refresh()
            picSplash.BringToFront()
            picSplash.Refresh()

            lblSelectedTask.TextAlign = ContentAlignment.TopCenter

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.EditModeDisplayBar.gif")
            picEditModeDisplayBar.Image = New Bitmap(STREAM_GENERAL)


            ' IMAGE  ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Report.gif")
            ' The PERSISTENT_BITMAP fields keep the decoded source images for the whole run; the
            ' display objects below are separate surfaces they get drawn onto.
            PERSISTENT_BITMAP_Report = New Bitmap(STREAM_GENERAL)

            ' TYPE IMAGE 1 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.1.gif")
            PERSISTENT_BITMAP_TYPE1 = New Bitmap(STREAM_GENERAL)
            ' TYPE IMAGE 2 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.2.gif")
            PERSISTENT_BITMAP_TYPE2 = New Bitmap(STREAM_GENERAL)
            ' TYPE IMAGE 3 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.3.gif")
            PERSISTENT_BITMAP_TYPE3 = New Bitmap(STREAM_GENERAL)
            ' TYPE IMAGE 4 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.4.gif")
            PERSISTENT_BITMAP_TYPE4 = New Bitmap(STREAM_GENERAL)
            ' TYPE IMAGE 5 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.5.gif")
            PERSISTENT_BITMAP_TYPE5 = New Bitmap(STREAM_GENERAL)
            ' TYPE IMAGE 6 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.6.gif")
            PERSISTENT_BITMAP_TYPE6 = New Bitmap(STREAM_GENERAL)
            ' TYPE IMAGE 7 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.7.gif")
            PERSISTENT_BITMAP_TYPE7 = New Bitmap(STREAM_GENERAL)
            ' TYPE IMAGE 8 ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.8.gif")
            PERSISTENT_BITMAP_TYPE8 = New Bitmap(STREAM_GENERAL)
            ' MAIN IMAGE ************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Main.gif")
            PERSISTENT_BITMAP_Main = New Bitmap(STREAM_GENERAL)

            ' Blank drawing surfaces of fixed size; the main one is 240 by 320, and only that one
            ' receives an image in this handler, the main image drawn at its top-left corner.
            objDisplayBitmap_TypeObject = New Bitmap(35, 16)
            objDisplayBitmap_MainObject = New Bitmap(240, 320)

            '****************************************************************************************
            ' Draw default Images on to the required objects
            '****************************************************************************************

            ' Draw Main IMAGE HAS NO DATA, SO JUST DRAW THE IMAGE ONTO THE OBJECT

            objDisplay_MainObject = Graphics.FromImage(objDisplayBitmap_MainObject)
            objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_Main, 0, 0)

            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Toolbarp2.gif")
            PERSISTENT_BITMAP_Toolbar = New Bitmap(STREAM_GENERAL)
            ' One 240 by 36 toolbar surface is built and handed below to all six toolbar
            ' PictureBoxes, so each of them shows this same bitmap object.
            objDisplayBitmap_ToolbarObject = New Bitmap(240, 36)
            objDisplay_ToolbarObject = Graphics.FromImage(objDisplayBitmap_ToolbarObject)
            objDisplay_ToolbarObject.DrawImage(PERSISTENT_BITMAP_Toolbar, 0, 0)

            picToolbar.Image = objDisplayBitmap_ToolbarObject
            picToolbar2.Image = objDisplayBitmap_ToolbarObject
            picToolbar3.Image = objDisplayBitmap_ToolbarObject
            picToolbar4.Image = objDisplayBitmap_ToolbarObject
            picToolbar5.Image = objDisplayBitmap_ToolbarObject
            picToolbar6.Image = objDisplayBitmap_ToolbarObject


            picMain.Image = objDisplayBitmap_MainObject

            ' ************ GREEN LAMP GRAPHIC ***************************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Green2.gif")
            PERSISTENT_BITMAP_GREEN = New Bitmap(STREAM_GENERAL)
            ' ************ RED LAMP GRAPHIC ***************************
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Red2.gif")
            PERSISTENT_BITMAP_RED = New Bitmap(STREAM_GENERAL)

            ' CDate parses the text with the current regional settings: day-first settings read it
            ' as 1 May (month 5, "UK"), month-first settings read it as 5 January (month 1, "US").
            If Month(CDate("01/05/2001")) = 5 Then
                sDS = "UK"
            Else
                sDS = "US"
            End If

            ' DrawProgress is called with steps 1 to 8 in rising order as loading moves on; step 8
            ' comes just before the splash is hidden.
            DrawProgress(1)

            ' flgLoading stays True from here until just before the splash is hidden.
            flgLoading = True

            ' The per-button arrays are indexed 1 to 8, matching ButtonNo 1 to 8 of the sub-tasks,
            ' and are cleared to zero before any values are read from the database.
            For i = 1 To 8
                dblSubSeconds(i) = 0
                intButton_On_Flag(i) = 0     ' 0 = timer paused
                ' 1 = timer running
                intButtonBillable(i) = 0
            Next


            DrawProgress(2)

            ' open the database file
            Call Initialise_Database()
            ' Initialise_Database closes cn after it builds a new file, and does nothing to cn
            ' when the file exists, so the connection is opened here in both cases and left open
            ' for the later queries.
            cn.Open()

            DrawProgress(3)

            ' fill the initial combo
            FillTaskCombo()

            DrawProgress(4)

            ' draw the first display object
            GetLastViewedTask()

            DrawProgress(5)

            CalculateTotalSeccondsForButton()
            UpdateTimes()


            DrawProgress(6)

            ' ****************** ASSIGN seconds from ID values to public variables *******************
            dblTotalSeconds = dblSubSeconds(1) + dblSubSeconds(2) + dblSubSeconds(3) + dblSubSeconds(4) + dblSubSeconds(5) + dblSubSeconds(6) + dblSubSeconds(7) + dblSubSeconds(8)
            dblBillableSeconds = 0
            dblNonBillableSeconds = 0

            DrawProgress(7)

            ' Each button's seconds go wholly to billable or to non-billable, so the two sums
            ' cover all eight buttons. Example: button 5 running with 100 s and billable adds 101
            ' to dblBillableSeconds, while button 1 paused with 40 s and not billable adds 40 to
            ' dblNonBillableSeconds.
            For i = 1 To 8
                If intButton_On_Flag(i) = 1 Then
                    dblSubSeconds(i) += 1
                End If
                If intButtonBillable(i) = 1 Then
                    dblBillableSeconds += dblSubSeconds(i)
                Else
                    dblNonBillableSeconds += dblSubSeconds(i)
                End If
            Next

            ' Called again so the display shows the billable split worked out just above.
            UpdateTimes()

            DrawProgress(8)

            flgLoading = False

            fraSplash.Visible = False

            Call Is_Registered()

            ' The loop keeps the SerialNo of the last row read; Initialise_Database inserts one
            ' owner row, and if there were none the label would keep its old text.
            cmd = New SqlServerCe.SqlCeCommand("SELECT * FROM owner", cn)
            dtr = cmd.ExecuteReader

            Do While dtr.Read = True
                lblSerial.Text = CStr(dtr("SerialNo"))
            Loop
            dtr.Close()
            cmd.Dispose()
        End If
    End Sub
#End Region

#Region " ExecuteSQLCommand(strSQL)  "
    ''' <summary>
    ''' Runs one non-query statement on the shared connection, which must already be open. Any error
    ''' is shown in a message box together with the SQL text and then swallowed, so the caller
    ''' carries on as if the statement had worked.
    ''' </summary>
    Private Sub ExecuteSQLCommand(ByVal strSQL As String)

        ' *****************************************************************
        '
        ' Purpose: is to execute the strSQL inplace
        '
        ' *****************************************************************


        Dim cmdThis As New SqlServerCe.SqlCeCommand

        Try
            cmdThis.CommandText = strSQL
            cmdThis.Connection = cn
            cmdThis.CommandType = CommandType.Text
            cmdThis.ExecuteNonQuery()
        Catch ex As SqlServerCe.SqlCeException
            MsgBox("ExecuteSQLCommand:Database failure occured: " + ex.Message + " is invalid." + strSQL)
        Catch ex As Exception
            MsgBox("ExecuteSQLCommand:The following Error occured: " + ex.Message + "." + strSQL)
        End Try

    End Sub
#End Region

#Region " ExecuteSQLCommandALREADYOPEN(ByVal strSQL As String) "
    ''' <summary>
    ''' Same steps and the same error handling as ExecuteSQLCommand; only the prefix of the message
    ''' text differs. It also needs cn to be open already.
    ''' </summary>
    Private Sub ExecuteSQLCommandALREADYOPEN(ByVal strSQL As String)

        ' *****************************************************************
        '
        ' Purpose: is to execute the strSQL inplace
        '
        ' *****************************************************************


        Dim cmdThis As New SqlServerCe.SqlCeCommand

        Try
            cmdThis.CommandText = strSQL
            cmdThis.Connection = cn
            cmdThis.CommandType = CommandType.Text
            cmdThis.ExecuteNonQuery()
        Catch ex As SqlServerCe.SqlCeException
            MsgBox("ExecuteSQLCommandAlreadyOpen:Database failure occured: " + ex.Message + " is invalid." + strSQL)
        Catch ex As Exception
            MsgBox("ExecuteSQLCommandAlreadyOpen:The following Error occured: " + ex.Message + "." + strSQL)
        End Try

    End Sub
#End Region

#Region " Initialise_Database() "
    ''' <summary>
    ''' Does its work only when the database file is missing: it creates the file, opens cn, creates
    ''' the tables, seeds the counter and owner rows, adds the default task and closes cn. Any
    ''' exception is shown in a message box and swallowed, so Load carries on and opens cn either
    ''' way.
    ''' </summary>
    Sub Initialise_Database()

        ' *****************************************************************
        '
        ' Purpose: is to Initialise the database
        '
        ' *****************************************************************

        Dim strConn As String

        ' If you have just installed the program, (or deleted the database) a new '
        ' database will be created, then we can create the tables.

        Try

            ' The check and the connection string below both use the path "\my
            ' documents\BBuddyV4.sdf", so the file tested here is the file that gets created.
            If Not File.Exists("\my documents\BBuddyV4.sdf") Then  ' If database file doesn't exist
                ' flgDatabaseDidntExist is set only on this first-run path.
                flgDatabaseDidntExist = True
                ' Create the Database.
                strConn = "data source =\my documents\BBuddyV4.sdf ;SSCE:Database Password=YOUR_DATABASE_PASSWORD"

                Dim engine As SqlServerCe.SqlCeEngine
                engine = New SqlServerCe.SqlCeEngine()
                engine.LocalConnectionString = strConn
                ' CreateDatabase makes an empty database file described by LocalConnectionString;
                ' the tables are added afterwards through cn.
                engine.CreateDatabase()

                ' New Registration Code ( TS ).
                Dim sCode As String

                ' Create the Serial Number.
                sCode = CStr(Year(Now) Mod 30) & CStr(Second(Now)) & CStr(Month(Now) * 37 Mod 15) & Mid(CStr(Day(Now) * 3827), 2, 3) & CStr(Day(Now))

                ' ************ FOR TRIAL VERSION DISPLAY INITIAL DATE OF INSTALL THEN EXPIRY ***************
                sTemp = CStr(DateToSerialization(CStr(DateValue(CStr(Now)))))

                ' The executors below need an open connection, and they stay within this open for
                ' the rest of the setup, including CreateDefaultTask.
                cn.Open()

                ' COMMENTS FOR ALL TABLES
                ' Create all the tables to store the maintask data etc
                Call ExecuteSQLCommand("CREATE TABLE owner ( O_ID int IDENTITY (100,1) Primary Key, SerialNo nvarchar(30), DateInstalled nvarchar(30), IsRegistered nvarchar(30), F4 nvarchar(30), F5 nvarchar(30), F6 nvarchar(30), F7 nvarchar(30), F8 nvarchar(30), F9 nvarchar(30), flgDisableBBAsTrialExpired nvarchar(30))")

                ' Each table has its own IDENTITY (100,1) key, plus a separate ID column that the
                ' code fills from the CurrentID counter.
                Call ExecuteSQLCommand("CREATE TABLE SubStartStop (S_ID int IDENTITY (100,1) Primary Key, ID int, MainID int,  ButtonNo int, SubStart float, SubStop float, Type nvarchar(10))")
                Call ExecuteSQLCommand("CREATE TABLE SubTasks ( ST_ID int IDENTITY (100,1) Primary Key, ID int, DispType int, OnOrOff int, ButtonNo int, MainID int, Name nvarchar(100), Billable int, BillRate real)")
                Call ExecuteSQLCommand("CREATE TABLE MainTasks (M_ID int IDENTITY (100,1) Primary Key, ID int, HoursInDay real, Name nvarchar(100), Description nvarchar(100))")
                Call ExecuteSQLCommand("CREATE TABLE MiscBB (MBB_ID int IDENTITY (100,1) Primary Key, ID int, LastViewed nvarchar(100))")
                Call ExecuteSQLCommand("CREATE TABLE CurrentID (C_ID int IDENTITY (100,1) Primary Key, ID int)")
                ' Seeds the counter with 1. Each Get_CurrentID call removes the stored value and
                ' stores value plus 1 in its place, so the first ID handed out is 2.
                Call ExecuteSQLCommand("INSERT INTO currentid(ID) VALUES(1)")
                ' sCode joins the year mod 30, the current second, month times 37 mod 15,
                ' characters 2 to 4 of day times 3827 and the day number itself; on day 12, for
                ' example, 12 × 3827 = 45924 gives "592" and the code ends in "12". Values are
                ' placed inside the SQL text as quoted strings.
                ExecuteSQLCommand("INSERT INTO owner(SerialNo,DateInstalled,IsRegistered,F4,F5,F6,F7,F8,F9,flgDisableBBAsTrialExpired) VALUES ('" + sCode + "','" + sTemp + "','False','4','5','6','7','8','9','10')")
                ' Runs while cn is still open, as its ALREADYOPEN helpers do not open the
                ' connection themselves.
                CreateDefaultTask()


                ' Close off the DB
                cn.Close()
            End If

        Catch ex As SqlServerCe.SqlCeException
            ' An error here cuts the setup short at the failing step; the message is shown and
            ' Load then goes on to open cn.
            MsgBox("Database failure occured: " + ex.Message + " is invalid")
        Catch ex As Exception
            MsgBox("The following Error occured: " + ex.Message)
        End Try

    End Sub
#End Region

#Region " Create_Default_Task() "
    ''' <summary>
    ''' Adds one main task, a MiscBB row that names it as last viewed, and eight sub-tasks with
    ''' ButtonNo 1 to 8 linked to it by MainID. On a fresh counter the main task gets ID 2 and the
    ''' sub-tasks get 3 to 10, leaving 10 in CurrentID.
    ''' </summary>
    Private Sub CreateDefaultTask()

        ' *****************************************************************
        '
        ' Purpose: is to Create The Default Task
        '
        ' *****************************************************************

        ' ********************************************************************************************************
        ' FILL IN INF FOR FIRST TASK
        Call Get_CurrentIDALREADYOPEN()
        ' iCID holds the value that Get_CurrentIDALREADYOPEN has just stored, which becomes the ID
        ' of the new main task.
        SQL1 = "INSERT INTO MainTasks(ID,Name,Description,HoursInDay) Values(" & iCID & ",'Acme Corp.','Example. Delete when you are ready !',8)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        SQL1 = "INSERT INTO MiscBB(ID,LastViewed) VALUES (" & iCID & ",'Acme Corp.')"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)
        ' Each of the later counter calls changes iCID, so the main task's ID is kept here and
        ' written into the MainID of every sub-task.
        intStoreMainId = iCID

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 1
        Get_CurrentIDALREADYOPEN()
        ' The rate is sent as quoted text with a point for the decimal separator, '0.00', whatever
        ' the regional settings, as the database reads it.
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,1," & intStoreMainId & ",'Lunch',0,'" & Replace(FormatNumber("0", 2, -1, 0, 0), ",", ".") & "',1)"
        ' FormatNumber is called with the leading digit on and both parentheses and grouping off,
        ' so 5 becomes "5.00" or "5,00" and never has a thousands separator; Replace then turns
        ' any comma into a point.
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 2
        Get_CurrentIDALREADYOPEN()
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,2," & intStoreMainId & ",'Break',0,'" & Replace(FormatNumber("0", 2, -1, 0, 0), ",", ".") & "',1)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 3
        Get_CurrentIDALREADYOPEN()
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,3," & intStoreMainId & ",'Post',0,'" & Replace(FormatNumber("0", 2, -1, 0, 0), ",", ".") & "',1)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 4
        Get_CurrentIDALREADYOPEN()
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,4," & intStoreMainId & ",'Meetings',0,'" & Replace(FormatNumber("0", 2, -1, 0, 0), ",", ".") & "',1)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 5
        Get_CurrentIDALREADYOPEN()
        ' Clients is one of two sub-tasks created billable (Billable 1), with a rate of "5.00";
        ' the other is Misc.
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,5," & intStoreMainId & ",'Clients',1,'" & Replace(FormatNumber("5", 2, -1, 0, 0), ",", ".") & "',1)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 6
        Get_CurrentIDALREADYOPEN()
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,6," & intStoreMainId & ",'Phone',0,'" & Replace(FormatNumber("0", 2, -1, 0, 0), ",", ".") & "',1)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 7
        Get_CurrentIDALREADYOPEN()
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,7," & intStoreMainId & ",'OffSite',0,'" & Replace(FormatNumber("0", 2, -1, 0, 0), ",", ".") & "',1)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
        ' Fill SubTasks table
        ' ButtonNo 8
        Get_CurrentIDALREADYOPEN()
        ' Misc is the second billable sub-task, with a rate of "8.00".
        SQL1 = "INSERT INTO SubTasks(ID,OnOrOff,ButtonNo,MainID,Name,Billable,BillRate,DispType) VALUES (" & iCID & ",0,8," & intStoreMainId & ",'Misc',1,'" & Replace(FormatNumber("8", 2, -1, 0, 0), ",", ".") & "',1)"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' ********************************************************************************************************
    End Sub
#End Region

#Region " Get_CurrentID()"
    ''' <summary>
    ''' Reads the stored counter, deletes it, adds one and stores the new value, leaving iCID equal
    ''' to what is now in the table. If the table is empty, iCID keeps its earlier value and that
    ''' value plus one is stored. Needs cn to be open.
    ''' </summary>
    Public Sub Get_CurrentID()

        ' *****************************************************************
        '
        ' Purpose: is to get the current ID value
        '
        ' *****************************************************************


        ' Get the current ID
        SQL1 = "SELECT ID from CurrentID"
        cmd = New SqlServerCe.SqlCeCommand(SQL1, cn)
        ' ExecuteReader runs outside the Try, so a failure here reaches the caller instead of a
        ' message box.
        dtr = cmd.ExecuteReader()

        Try
            Do While dtr.Read = True
                ' The loop keeps the last row read; the table normally holds one row.
                iCID = CInt(dtr("ID"))
            Loop
        Catch ex As SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " + ex.Message + " is invalid:" + SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " + ex.Message + ":" + SQL1)
        End Try

        dtr.Close()
        cmd.Dispose()

        ' Remove that ID
        SQL1 = "Delete FROM CurrentID WHERE ID = " & iCID
        ' The counter is never updated in place: its row is deleted here and a new one is inserted
        ' below, and the table holds one row again only once both steps succeed.
        Call ExecuteSQLCommand(SQL1)

        ' Increment it
        iCID += 1

        'put the incremented id back in
        SQL1 = "INSERT INTO CurrentID(ID) Values(" & iCID & ")"
        Call ExecuteSQLCommand(SQL1)

    End Sub
#End Region

#Region " Get_CurrentIDALREADYOPEN() "
    ''' <summary>
    ''' Same steps as Get_CurrentID, but its delete and insert go through
    ''' ExecuteSQLCommandALREADYOPEN. CreateDefaultTask calls this version while Initialise_Database
    ''' holds cn open.
    ''' </summary>
    Public Sub Get_CurrentIDALREADYOPEN()

        ' *****************************************************************
        '
        ' Purpose: is to get the currentid value
        '
        ' *****************************************************************


        ' Get the current ID
        SQL1 = "SELECT ID from CurrentID"
        cmd = New SqlServerCe.SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()

        Try
            Do While dtr.Read = True
                iCID = CInt(dtr("ID"))
            Loop
        Catch ex As SqlServerCe.SqlCeException
            MsgBox("Database failure occured: " + ex.Message + " is invalid:" + SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " + ex.Message + ":" + SQL1)
        End Try

        dtr.Close()
        cmd.Dispose()

        ' Remove that ID
        SQL1 = "Delete FROM CurrentID WHERE ID = " & iCID
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

        ' Increment it
        iCID += 1

        'put the incremented id back in
        SQL1 = "INSERT INTO CurrentID(ID) Values(" & iCID & ")"
        Call ExecuteSQLCommandALREADYOPEN(SQL1)

    End Sub
#End Region

#Region " ReFormatDateCharacters()"
    ''' <summary>
    ''' Replaces every space with "0" and every apostrophe, dot and hyphen with "/", comparing
    ''' characters exactly; for example " 7.11" becomes "07/11". With no return type declared, the
    ''' string comes back as Object.
    ''' </summary>
    Private Function ReFormatDateCharacters(ByVal strDate As String)

        ' *****************************************************************
        '
        ' Purpose: Correct possible anomalies in the string date value
        '
        ' *****************************************************************

        ' SOMETIMES MONTH CONVERSION FAILS, SO WE APPARENTLY NEED TO RE-ASSIGN VALUES IN
        ' STRING BY REPLACING CHARACTERS AS LISTED BELOW.....

        strDate = Replace(strDate, " ", "0", 1, , vbBinaryCompare)
        strDate = Replace(strDate, "'", "/", 1, , vbBinaryCompare)
        strDate = Replace(strDate, ".", "/", 1, , vbBinaryCompare)
        strDate = Replace(strDate, "-", "/", 1, , vbBinaryCompare)

        Return strDate

    End Function
#End Region

End Class
