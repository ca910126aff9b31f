Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.IO.IsolatedStorage
Imports System.Reflection

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
	
	
	
	Private Sub picReport_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReport.MouseDown
		
		
		'DETERMINE IF THE USER CLICKED ON ONE OF THE OPTION BUTTONS.
		If e.X >= 1 And e.X <= 52 And e.Y >= 215 Then
			PlaySound.ClickItem()
			
			'TURN THE TIMER OFF.
			Timer1.Enabled = False
			
			'FIGURE OUT WHAT DATE THEY WANT TO CHANGE.
			Ready_The_Calendar_Display()
			
			'TIMER MUST BE ALLOWED TO GET BACK TO SCREEN AGAIN OR CALENDAR DISPLAY WILL NOT BE ALLOWED TO WORK.
			strCalling_Type = "From"
			
			'TURN THE TIMER ON AGAIN.
			Timer1.Enabled = True
		End If
		' These are separate Ifs, not ElseIf; the x ranges do not overlap, so at most one button
		' acts per click.
		If e.X >= 53 And e.X <= 105 And e.Y >= 215 Then
			PlaySound.ClickItem()
			
			'TURN THE TIMER OFF.
			Timer1.Enabled = False
			
			'FIGURE OUT WHAT DATE THEY WANT TO CHANGE.
			Ready_The_Calendar_Display()
			
			'TIMER MUST BE ALLOWED TO GET BACK TO SCREEN AGAIN OR CALENDAR DISPLAY WILL NOT BE ALLOWED TO WORK.
			strCalling_Type = "To"
			
			'TURN THE TIMER ON AGAIN.
			Timer1.Enabled = True
		End If
		
		'DETERMINE IF THE USER SENT THE REPORT TO THE PRINTER.
		If e.X >= 203 And e.X <= 220 And e.Y >= 215 Then
			
			'DETERMINE IF A REPORT HAS BEEN MADE YET.
			If strLine(0) = "" Then
				MsgBox("Please create a report first.", MsgBoxStyle.Information Or MsgBoxStyle.Exclamation, "Custom Report.")
				Exit Sub
			End If
			
			' The click sound plays only once a report exists, so a refused press stays silent.
			PlaySound.ClickItem()
			
			'GET THE CURRENT ID OF CUSTOM REPORT BEING VIEWED AT THIS TIME.
			Get_CurrentID()
			
			'NAME THE CUSTOM REPORT.
			Select Case Day(CDate("01/03/2001"))
				' CDate reads the text by the current culture, so day 1 means a day-first culture
				' and the file name follows the same day-month order.
				Case 1
					' With day 5, month 11 and report 7 this gives "BBuddy_5_11_<year>_7".
					strPrint = "BBuddy_" & Day(Now()) & "_" & Month(Now()) & "_" & Year(Now()) & "_" & CStr(iCID)
				Case Else
					strPrint = "BBuddy_" & Month(Now()) & "_" & Day(Now()) & "_" & Year(Now()) & "_" & CStr(iCID)
			End Select
			
			'WRITE TO THE TEXT FILE.
			PrintReport("Print", "/My Documents/" & strPrint & ".txt")
			
			MsgBox("The Custom Report has been saved as " & strPrint & " in folder My Documents. Copy to desktop if necessary.", MsgBoxStyle.Information, "Print.")
		End If
		If e.X >= 221 And e.X <= 241 And e.Y >= 215 Then
			
			'DETERMINE IF A REPORT HAS BEEN CREATED, YET.
			If strLine(0) = "" Then
				MsgBox("Please create a report first.", MsgBoxStyle.Information Or MsgBoxStyle.Exclamation, "Custom Report.")
				Exit Sub
			End If
			
			PlaySound.ClickItem()
			
			'GET THE CURRENT ID OF CUSTOM REPORT BEING VIEWED AT THIS TIME.
			Get_CurrentID()
			
			'NAME THE CUSTOM REPORT.
			Select Case Day(CDate("01/03/2001"))
				Case 1
					strPrint = "BBuddy_" & Day(Now()) & "_" & Month(Now()) & "_" & Year(Now()) & "_" & CStr(iCID)
				Case Else
					strPrint = "BBuddy_" & Month(Now()) & "_" & Day(Now()) & "_" & Year(Now()) & "_" & CStr(iCID)
			End Select
			
			'WRITE TO THE CSV FILE.
			PrintReport("CSV", "/My Documents/" & strPrint & ".csv")
			
			MsgBox("The Custom Report has been saved as " & strPrint & " in folder My Documents. Copy to desktop if necessary.", MsgBoxStyle.Information, "Print.")
		End If
		
		'DETERMINE IF THE USER IS WANTING TO CREATE A REPORT.
		If e.X >= 221 And e.X <= 241 And e.Y >= 11 And e.Y <= 29 Then
			' This button shares the CSV button's x range but sits at y 11 to 29, far above the
			' bottom row at y 215 and below.
			PlaySound.ClickItem()
			
			'DISPLAY A LIGHTEN TICK THE BUTTON.
			STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.tickr2.gif")
			' The lit tick is drawn before the work starts so the button shows as pressed while
			' the report is built.
			objDisplayBitmap_Tick = New Bitmap(STREAM_GENERAL)
			objDisplay_ReportObject.DrawImage(objDisplayBitmap_Tick, 221, 12)
			objDisplayBitmap_Tick.Dispose()
			
			'UPDATE THE SCREEN.
			Display_Report()
			
			'DO NOT ALLOW ANYMORE CLICKS UNTIL THIS WORK COMPLETES.
			AllOffButRememberWhichOneOnIfAny()
			
			'TURN THE TIMER OFF.
			Timer1.Enabled = False
			
			'CREATE THE CUSTOM REPORT.
			Create_Custom_Report()
			
			'TURN THE TIMER ON AGAIN.
			Timer1.Enabled = True
			
			'ALLOW ANY CLICKS THE USER MAY HAVE MADE IF THEY DISABLED ANY POSSIBLY.
			IfAnyWasOnThenTurnBackOn()
			
			'DISPLAY A NORMAL SCREEN AGAIN.
			STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.tick2.gif")
			' Redraw the normal tick over the same spot, 221,12, so the lit image does not stay
			' after the work ends.
			objDisplayBitmap_Tick = New Bitmap(STREAM_GENERAL)
			objDisplay_ReportObject.DrawImage(objDisplayBitmap_Tick, 221, 12)
			objDisplayBitmap_Tick.Dispose()
			
			'UPDATE THE SCREEN.
			Display_Report()
		End If
		
	End Sub
End Class
