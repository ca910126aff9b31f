' Manages the task-timer screen: it loads task names into the task list, draws green and red lamps
' for eight task buttons, records each button's start and stop times in the SubStartStop table,
' and writes overview and CSV files to My Documents. Most routines work through shared form fields
' instead of parameters. SQL1, cmd and dtr hold the current statement and reader,
' intLastViewedMainID picks the task whose rows are changed, and dblResult with the disp fields
' carries time values into the display helpers. Turning a button on writes OnOROff = 1 and inserts
' a START row, and turning it off writes OnOROff = 0 and fills in SubStop on an open row, so the
' two calls are meant to alternate for a given button.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Rebuilds the task list from MainTasks in name order; the reader and command are closed after
	''' the Try, so a read error shows its message and the lookup still releases them.
	''' </summary>
	Private Sub FillTaskCombo()
		'This sub fills the cmbTask each time
		
        cmbTask.Items.Clear()           'remove existing records

        SQL1 = "SELECT Name from MainTasks ORDER BY Name"

        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()
        Try
            While dtr.Read()
                cmbTask.Items.Add(dtr("name"))
            End While
        Catch excpt As SqlCeException
			MsgBox ("Database failure occured: " & excpt.Message & " is invalid:" & SQL1)
		Catch exp As Exception
			MsgBox ("The following Error occured: " & exp.Message & ":" & SQL1)

		End Try
        dtr.Close()
        cmd.Dispose()

	End Sub
	
	''' <summary>
	''' Returns the caption typed for button 1 to 8 through the shared strTemp; any other number
	''' leaves strTemp unchanged, so the caller gets whatever it held before. There is no declared
	''' return type, so the result is an Object.
	''' </summary>
	Public Function ButtonName(ByVal iB As Integer) 'b=button number

		Select Case iB
			Case 1
			    strTemp = txt1.Text
			Case 2
				strTemp = txt2.Text
			Case 3
				strTemp = txt3.Text
			Case 4
				strTemp = txt4.Text
			Case 5
				strTemp = txt5.Text
			Case 6
				strTemp = txt6.Text
			Case 7
				strTemp = txt7.Text
			Case 8
				strTemp = txt8.Text
				
		End Select
		
		ButtonName = strTemp
		
	End Function
	
	
	''' <summary>
	''' Draws onto the main bitmap only; the picture box shows the change after Display_Main assigns
	''' the bitmap again.
	''' </summary>
	Public Sub D_Green(ByVal X As Integer, ByVal Y As Integer)  'x=  X coord / Y=Y coord

		objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_GREEN, X, Y)
		
	End Sub
	
	Public Sub D_Red(ByVal X As Integer, ByVal Y As Integer) 'x=  X coord / Y=Y coord

		objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_RED, X, Y)
		
	End Sub
	
	''' <summary>
	''' Lamp positions follow a 2 by 4 grid: x is 45, 102, 159 or 216 (57 pixels apart) and y is 89
	''' for buttons 1 to 4 and 158 for buttons 5 to 8. A value of intLastButtonPressed outside 1 to
	''' 8 does nothing.
	''' </summary>
	Private Sub TurnOffLastButtonPressed()
		Select Case intLastButtonPressed
			Case 1
				intButton_On_Flag(1) = 0
				D_Red(45, 89)
				UpdateRecord_TurnButtonOff(1)
			Case 2
				intButton_On_Flag(2) = 0
				D_Red(102, 89)
				UpdateRecord_TurnButtonOff(2)
				
			Case 3
				intButton_On_Flag(3) = 0
				D_Red(159, 89)
				UpdateRecord_TurnButtonOff(3)
				
			Case 4
				intButton_On_Flag(4) = 0
				D_Red(216, 89)
				UpdateRecord_TurnButtonOff(4)
				
			Case 5
				intButton_On_Flag(5) = 0
				D_Red(45, 158)
				UpdateRecord_TurnButtonOff(5)
				
			Case 6
				intButton_On_Flag(6) = 0
				D_Red(102, 158)
				UpdateRecord_TurnButtonOff(6)
				
			Case 7
				intButton_On_Flag(7) = 0
				D_Red(159, 158)
				UpdateRecord_TurnButtonOff(7)
				
			Case 8
				intButton_On_Flag(8) = 0
				D_Red(216, 158)
				UpdateRecord_TurnButtonOff(8)
		End Select
	End Sub
	
	''' <summary>
	''' The flag row is updated before the START row is inserted, and both are keyed to
	''' intLastViewedMainID, so that must already point at the shown task.
	''' </summary>
	Private Sub UpdateRecord_TurnButtonOn(ByVal intBut As Integer)
		SQL1 = "UPDATE SubTasks SET OnOROff = 1 WHERE MainID = " & CStr(intLastViewedMainID) & " AND ButtonNo =" & CStr(intBut)
		ExecuteSQLCommandALREADYOPEN(SQL1)
		
		AddStartRecord(intBut)

	End Sub
	
	''' <summary>
	''' Clears the flag and then stamps the stop time on that button's open interval.
	''' </summary>
	Private Sub UpdateRecord_TurnButtonOff(ByVal intBut As Integer)
		SQL1 = "UPDATE SubTasks SET OnOROff = 0 WHERE MainID = " & CStr(intLastViewedMainID) & " AND ButtonNo =" & CStr(intBut)
		ExecuteSQLCommandALREADYOPEN(SQL1)
		
		AddStopRecord(intBut)

	End Sub
	
    ''' <summary>
    ''' Removes the seven characters * ? , ` ' : and ^; for example "a*b'c" becomes "abc". Other
    ''' characters, including double quotes, pass through unchanged.
    ''' </summary>
    Private Function Strip_Offending(ByVal sStr As String) 'used for example when burron names contain bad chars
        sStr = Replace(sStr, "*", "")  'line increases security by curing a sql injection
        sStr = Replace(sStr, "?", "")
        sStr = Replace(sStr, ",", "")
        sStr = Replace(sStr, "`", "")
        sStr = Replace(sStr, "'", "")
        sStr = Replace(sStr, ":", "")
        sStr = Replace(sStr, "^", "")

        Strip_Offending = sStr
    End Function
	
	''' <summary>
	''' dblResult is the input that GetYDHMS works from, and the dispD, dispH, dispM and dispS
	''' values it leaves are joined as D:H:M:S.
	''' </summary>
	Private Sub Display_Total_Seconds()
		dblResult = dblTotalSeconds
		GetYDHMS() 'Get the YY DD HH MM SS
		Display_TotalSeconds(dispD & ":" & dispH & ":" & dispM & ":" & dispS)
	End Sub
	
	''' <summary>
	''' The previous Graphics is disposed before a new one is made on the same bitmap. All eight
	''' picture boxes share that single bitmap, so they all show the first type image.
	''' </summary>
	Private Sub Reset_AddNew_Types()
		If objDisplay_TypeObject IsNot Nothing Then objDisplay_TypeObject.Dispose()
		objDisplay_TypeObject = Graphics.FromImage(objDisplayBitmap_TypeObject)
		objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE1, 0, 0)
        picAddType1.Image = objDisplayBitmap_TypeObject
        picAddType2.Image = objDisplayBitmap_TypeObject
        picAddType3.Image = objDisplayBitmap_TypeObject
        picAddType4.Image = objDisplayBitmap_TypeObject
        picAddType5.Image = objDisplayBitmap_TypeObject
        picAddType6.Image = objDisplayBitmap_TypeObject
        picAddType7.Image = objDisplayBitmap_TypeObject
        picAddType8.Image = objDisplayBitmap_TypeObject
	End Sub
	
	''' <summary>
	''' Same column positions as the main lamps, but the rows sit at y 82 and 160 on the splash
	''' bitmap.
	''' </summary>
	Private Sub DrawProgress(ByVal intA As Integer)
		Select Case intA
			Case 1
                P_Green(45, 82)
			Case 2
                P_Green(102, 82)
			Case 3
                P_Green(159, 82)
			Case 4
                P_Green(216, 82)
			Case 5
                P_Green(45, 160)
			Case 6
                P_Green(102, 160)
			Case 7
                P_Green(159, 160)
			Case 8
                P_Green(216, 160)
		End Select
	End Sub
	
	
	''' <summary>
	''' Unlike D_Green, this assigns and refreshes the splash picture at once, so each progress step
	''' shows straight away.
	''' </summary>
	Public Sub P_Green(ByVal X As Integer, ByVal Y As Integer) 'x=  X coord / Y=Y coord

		objDisplay_SplashObject.DrawImage(PERSISTENT_BITMAP_GREEN, X, Y)
        picSplash.Image = objDisplayBitmap_SplashObject
        picSplash.Refresh()
		
	End Sub

	Private Sub cmbTask_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTask.SelectedValueChanged
		
		'Ignore if the users clicks the previous value
        If RTrim(cmbTask.Text) = "" Then Exit Sub
        ' Blank text and re-choosing the task already shown both exit before anything is cleared
        ' or written.
        If RTrim(cmbTask.Text) = RTrim(lblSelectedTask.Text) Then Exit Sub

        picMain_CLS()
        ' Single quotes are doubled for the SQL literal, so Bob's is stored through 'Bob''s'.
        SQL1 = "UPDATE MiscBB SET LastViewed = '" & Replace(RTrim(cmbTask.Text), "'", "''") & "'"
        ExecuteSQLCommand(SQL1)
        strLastViewedTask = RTrim(cmbTask.Text)


        'Set some flags
        flgLoading = True
        ' flgLoading stays True while the counters are zeroed and the task is reloaded, and it is
        ' cleared just before the main picture is shown.
        dblTotalSeconds = 0.0#
        dblBillableSeconds = 0.0#
        dblNonBillableSeconds = 0.0#

        For i = 1 To 8
            dblSubSeconds(i) = 0.0#
        Next

        ' These run after LastViewed and strLastViewedTask already hold the new name, and the main
        ' bitmap was cleared above so the lamps are drawn on a blank background.
        FillTaskCombo()
        GetLastViewedTask()
        CalculateTotalSeccondsForButton()
        UpdateTimes()

        flgLoading = False
        Display_Main()
	End Sub
	
	''' <summary>
	''' Same path as Display_Total_Seconds, fed with the billable total.
	''' </summary>
	Private Sub Display_Billable_Seconds()
		dblResult = dblBillableSeconds
		GetYDHMS() 'Get the YY DD HH MM SS
		Display_BillableSeconds(dispD & ":" & dispH & ":" & dispM & ":" & dispS)
	End Sub
	
	Private Sub Display_NonBillable_Seconds()
		dblResult = dblNonBillableSeconds
		GetYDHMS() 'Get the YY DD HH MM SS
		Display_NONBillableSeconds(dispD & ":" & dispH & ":" & dispM & ":" & dispS)
	End Sub
	
	''' <summary>
	''' Nothing changes unless the user answers Yes. The active button is turned off first, so its
	''' flag, lamp and stop time are written before the in-memory times are zeroed and every
	''' SubStartStop row for the task is deleted.
	''' </summary>
	Private Sub ResetTask()
		response = MsgBox("Are you sure that you want to reset the times and values for this task ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Reset ?")
		
		If response = MsgBoxResult.No Then Exit Sub
		

		TurnOffLastButtonPressed() 'In-case its is on


		For i = 1 To 8
			dblSubSeconds(i) = 0#
		Next 
		dblTotalSeconds = 0#
		dblBillableSeconds = 0#
		dblNonBillableSeconds = 0#
		
		Reset_labels()
		
		SQL1 = "DELETE FROM SubStartStop WHERE MainID = " & CStr(intLastViewedMainID)
		ExecuteSQLCommand(SQL1)
	End Sub
	
	Private Sub Reset_labels()
	End Sub
	
	''' <summary>
	''' Takes two passes over the button's rows for the task. The first exits as soon as any row is
	''' found and returns when there are none. The second takes the S_ID of the first row whose
	''' SubStop is not numeric, meaning not yet stopped. If every row has a numeric SubStop, sID
	''' stays 0 and the UPDATE targets S_ID 0.
	''' </summary>
	Private Sub AddStopRecord(ByVal intBut As Integer)
		Dim bFnd As Boolean
		Dim sID As Integer

        'First make sure that there is not a previously added stop record

        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & CStr(intLastViewedMainID) & " AND ButtonNo = " & CStr(intBut)
        cmd = New SqlCeCommand(SQL1, cn)

        dtr = cmd.ExecuteReader()

        Try
            While dtr.Read()
                bFnd = True
                ' The jump leaves the loop after the first row, since only whether a row exists
                ' matters here.
                GoTo SkipFndOut
            End While

        Catch excpt As SqlCeException
            MsgBox("Database failure occured: " & excpt.Message & " is invalid:" & SQL1)
        Catch exp As Exception
            MsgBox("The following Error occured: " & exp.Message & ":" & SQL1)

        End Try
SkipFndOut: 
        dtr.Close()
        cmd.Dispose()

		If bFnd = False Then Exit Sub

        'Now get the ID of that record

        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & CStr(intLastViewedMainID) & " AND ButtonNo = " & CStr(intBut)
        cmd = New SqlCeCommand(SQL1, cn)

        dtr = cmd.ExecuteReader()

        Try
            While dtr.Read()
                If IsNumeric(dtr("SubStop")) = False Then
                    sID = dtr("S_ID")
                    GoTo SkipFndId
                End If
            End While

        Catch excpt As SqlCeException
            MsgBox("Database failure occured: " & excpt.Message & " is invalid:" & SQL1)
        Catch exp As Exception
            MsgBox("The following Error occured: " & exp.Message & ":" & SQL1)

        End Try
SkipFndId: 
        dtr.Close()
        cmd.Dispose()

        'Now add an End record

        SQL1 = "UPDATE SubStartStop SET SubStop = '" & DateToSerialization(CStr(Now)) & "' WHERE S_ID = " & CStr(sID)
        ExecuteSQLCommandALREADYOPEN(SQL1)

    End Sub
	
	''' <summary>
	''' Each call adds a new row of type START with SubStop left unset, and AddStopRecord later
	''' finds that row by its empty SubStop.
	''' </summary>
	Private Sub AddStartRecord(ByVal intBut As Integer)
		SQL1 = "INSERT into SubStartStop(MainID, ButtonNo, SubStart, Type) VALUES (" & CStr(intLastViewedMainID) & "," & CStr(intBut) & ",'" & DateToSerialization(CStr(Now)) & "','START')"
		ExecuteSQLCommandALREADYOPEN(SQL1)
	End Sub

	Private Sub MenuItem11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
		
		'Make sound
		PlaySound.ClickItem()
		
		'Make object
		If flgCONTROL_ADDTASK_SCREEN_INITIALISED = False Then
			flgCONTROL_ADDTASK_SCREEN_INITIALISED = True
			SETUP_ADDTASK_SCREEN_CONTROLS()
		End If
		
		fraAddNew.Visible = True
		fraAddNew.BringToFront()
		Reset_AddNew_Types()

	End Sub

	Private Sub MenuItem10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem10.Click

        ' The help that the program holds, in front of the other screens.
        Get_Help()
        fraHelpDisplay.Visible = True
        fraHelpDisplay.BringToFront()

        Dim sFileLaunch As String

        ' The folder comes from the running assembly's CodeBase, so indexUK.htm is looked for next
        ' to the program.
        Dim CurDirectory As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase.ToString)

        sFileLaunch = CurDirectory & "\indexUK.htm"

        ' Opens the help page in the browser as a separate process after the in-program help frame
        ' is shown.
        CreateProcess("iexplore", sFileLaunch, CType(0, IntPtr), CType(0, IntPtr), False, 0, CType(0, IntPtr), CType(0, IntPtr), CType(0, IntPtr), CType(0, IntPtr))
   
	End Sub
	
	Private Sub MenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs)

	End Sub
	
	''' <summary>
	''' Clears by drawing the base image over the whole bitmap at 0,0; the same pattern is used for
	''' the three overlay bitmaps below.
	''' </summary>
	Private Sub picMain_CLS()
		objDisplay_MainObject.DrawImage(PERSISTENT_BITMAP_Main, 0, 0)
		
	End Sub
	
	Private Sub Display_Main()
		picMain.Image = objDisplayBitmap_MainObject
	End Sub
	
	Private Sub picOver1_CLS()
		objDisplay_Over1Object.DrawImage(PERSISTENT_BITMAP_Over1, 0, 0)
		
	End Sub
	
	Private Sub Display_Over1()
		picOver1.Image = objDisplayBitmap_Over1Object
	End Sub
	
	Private Sub picOver2_CLS()
		objDisplay_Over2Object.DrawImage(PERSISTENT_BITMAP_Over2, 0, 0)
		
	End Sub
	
	Private Sub Display_Over2()
		picOver2.Image = objDisplayBitmap_Over2Object
	End Sub
	
	Private Sub picOver3_CLS()
		objDisplay_Over3Object.DrawImage(PERSISTENT_BITMAP_Over3, 0, 0)
		
	End Sub
	
	Private Sub Display_Over3()
		picOver3.Image = objDisplayBitmap_Over3Object
	End Sub
	
	''' <summary>
	''' The name test parses a fixed date string. If it reads day first, Day returns 1 and the name
	''' uses day_month_year, otherwise month_day_year, with iCID appended directly after the year.
	''' </summary>
	Private Sub Print_Overview()
		Get_CurrentID() 'Got data ?

		Dim sWrite As IO.StreamWriter
		If Day(CDate("01/05/01")) = 1 Then
			strPrint = "BBuddy_Overview" & CStr(Day(datMonday)) & "_" & CStr(Month(datMonday)) & "_" & CStr(Year(datMonday)) & CStr(iCID)
		Else
			strPrint = "BBuddy_Overview" & CStr(Month(datMonday)) & "_" & CStr(Day(datMonday)) & "_" & CStr(Year(datMonday)) & CStr(iCID)
		End If
		
		' The file is created at the root My Documents folder and replaces any earlier file with
		' the same week and ID.
		sWrite = IO.File.CreateText("/My Documents/" & strPrint & ".txt")
		sWrite.WriteLine("Date/Time of printout: " & CStr(Now))
		sWrite.WriteLine("")
		sWrite.WriteLine("Task Name: " & lblSelectedTask.Text)
		sWrite.WriteLine("Description: " & txtTaskDesc.Text)
		If Day(CDate("01/05/01")) = 1 Then
			sWrite.WriteLine("Week starting: " & CStr(Day(datMonday)) & "/" & CStr(Month(datMonday)) & "/" & CStr(Year(datMonday)))
		Else
			sWrite.WriteLine("Week starting: " & CStr(Month(datMonday)) & "/" & CStr(Day(datMonday)) & "/" & CStr(Year(datMonday)))
		End If
		sWrite.WriteLine("=========================")
		sWrite.WriteLine("")
		sWrite.WriteLine("")
		' Only column 1 of rows 1 to 10 of strOverViewOutputLines is written; the CSV version
		' writes column 2.
		For i = 1 To 10
			sWrite.WriteLine(strOverViewOutputLines(i, 1))
		Next 
		sWrite.Close()
	End Sub
	
	''' <summary>
	''' Same layout as Print_Overview, but with a trailing comma on each line and the CSV column of
	''' the overview lines.
	''' </summary>
	Private Sub CSV_Overview()
		Dim SMsg As String

        Get_CurrentID() 'Got data ?
		Dim sWrite As IO.StreamWriter
		If Day(CDate("01/05/01")) = 1 Then
			strPrint = "BBuddy_CSV_Overview" & CStr(Day(datMonday)) & "_" & CStr(Month(datMonday)) & "_" & CStr(Year(datMonday)) & CStr(iCID)
		Else
            strPrint = "BBuddy_CSV_Overview" & CStr(Month(datMonday)) & "_" & CStr(Day(datMonday)) & "_" & CStr(Year(datMonday)) & CStr(iCID)
		End If
		
		sWrite = IO.File.CreateText("/My Documents/" & strPrint & ".csv")
		sWrite.WriteLine("Date/Time of printout: " & CStr(Now) & ",")
		sWrite.WriteLine("")
		sWrite.WriteLine("Task Name: " & lblSelectedTask.Text & ",")
		sWrite.WriteLine("Description: " & txtTaskDesc.Text & ",")
		If Day(CDate("01/05/01")) = 1 Then
			sWrite.WriteLine("Week starting: " & CStr(Day(datMonday)) & "/" & CStr(Month(datMonday)) & "/" & CStr(Year(datMonday)) & ",")
		Else
			sWrite.WriteLine("Week starting: " & CStr(Month(datMonday)) & "/" & CStr(Day(datMonday)) & "/" & CStr(Year(datMonday)) & ",")
		End If
		sWrite.WriteLine("=========================,")
		sWrite.WriteLine("")
		sWrite.WriteLine("")
		For i = 1 To 10
            sWrite.WriteLine(strOverViewOutputLines(i, 2) & ",")
		Next 
        ' The message is shown while the writer is still open; the file is closed only after the
        ' box is dismissed.
        SMsg = "This current overview for Billable Buddy has been saved as " & strPrint & " in folder My Documents. Copy to desktop if necessary."
        MsgBox(SMsg, MsgBoxStyle.Information, "CSV.")

		sWrite.Close()
	End Sub
	
	''' <summary>
	''' Named from today's date instead of datMonday and with an underscore before iCID; PrintReport
	''' writes the file contents.
	''' </summary>
	Private Sub Export_CSV()
		Get_CurrentID() 'Got data ?
        Dim SMsg As String
        
        If Day(CDate("01/03/2001")) = 1 Then
            strPrint = "BBuddyCSV_" & CStr(Day(Now)) & "_" & CStr(Month(Now)) & "_" & CStr(Year(Now)) & "_" & CStr(iCID)
        Else
            strPrint = "BBuddyCSV_" & CStr(Month(Now)) & "_" & CStr(Day(Now)) & "_" & CStr(Year(Now)) & "_" & CStr(iCID)
        End If

        PrintReport("CSV", "/My Documents/" & strPrint & ".csv")

        SMsg = "The current readouts for Billable Buddy has been saved as " & strPrint & " in folder My Documents. Copy to desktop if necessary."
        MsgBox(SMsg, MsgBoxStyle.Information, "CSV.")
        
	End Sub
End Class
