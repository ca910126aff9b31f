' Handles mouse clicks on the main picture by testing the click point against fixed pixel
' rectangles: eight toggle buttons in two rows of four, and a thin strip under each button that
' cycles that button's billing unit. Toggling a button first turns off the previously pressed one,
' then draws a green or red marker and records the on or off change through the UpdateRecord
' routines. Cycling a unit writes the new DispType for that button of the viewed main task to
' SubTasks. The two calculation routines turn a button's elapsed seconds, rate and unit into a
' charge left in the shared dblResult field, one from dblSubSeconds and one from dblSeconds.
Imports System.Data.SqlServerCe
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations and Form settings"
    'Main

#End Region
    ''' <summary>
    ''' The regions are tested one after another rather than with ElseIf, but no two of them
    ''' overlap. Button rows cover y 89 to 135 and 158 to 205, and unit strips cover y 136 to 146
    ''' and 206 to 216, with separate x ranges across each row. So a click acts on at most one
    ''' region, and a click outside all of them only reaches GC.Collect.
    ''' </summary>
    Private Sub picMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseDown
        ' An expired trial blocks every region. It shows the register frame and builds its
        ' controls only on the first such click, using flgCONTROL_REGISTER_SCREEN_INITIALISED.
        If flgDisableBBAsTrialExpired = True Then
            MsgBox("Trial period has finished. Please register to continue using Billable Buddy. Thank you.", MsgBoxStyle.Exclamation, "Trial.")
            If flgCONTROL_REGISTER_SCREEN_INITIALISED = False Then
                flgCONTROL_REGISTER_SCREEN_INITIALISED = True
                SETUP_REGISTER_SCREEN_CONTROLS()
            End If
            fraRegister.Visible = True
            fraRegister.BringToFront()
            Exit Sub
        End If

        'Button 1
        If e.X >= 7 And e.X <= 60 And e.Y >= 89 And e.Y <= 135 Then
            ' flgBusy rejects a second toggle while one is still running, and the early exit also
            ' skips GC.Collect. Timer1 stays paused from here until the toggle's database update
            ' has finished.
            If flgBusy = True Then Exit Sub
            flgBusy = True
            HighlightButtonPressed(1)
            Timer1.Enabled = False
            PlaySound.ClickItem()
            ' A press on a different button runs TurnOffLastButtonPressed for the previous one
            ' first. Pressing the same button again skips this and simply flips it below.
            If intLastButtonPressed <> 1 Then
                TurnOffLastButtonPressed()
            End If
            ' intButton_On_Flag holds 0 for off and 1 for on. The marker at (45, 89) is drawn and
            ' the picture refreshed before the database update, so the display changes first.
            If intButton_On_Flag(1) = 0 Then
                intButton_On_Flag(1) = 1
                D_Green(45, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(1)
            Else
                intButton_On_Flag(1) = 0
                D_Red(45, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(1)
            End If
            ' Recording this button lets the next press of another button turn it off.
            intLastButtonPressed = 1
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Button 2
        If e.X >= 64 And e.X <= 117 And e.Y >= 89 And e.Y <= 135 Then
            ' Same steps as button 1, using index 2 and the marker at (102, 89).
            If flgBusy = True Then Exit Sub
            flgBusy = True
            HighlightButtonPressed(2)
            Timer1.Enabled = False
            PlaySound.ClickItem()
            If intLastButtonPressed <> 2 Then
                TurnOffLastButtonPressed()
            End If
            If intButton_On_Flag(2) = 0 Then
                intButton_On_Flag(2) = 1
                D_Green(102, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(2)
            Else
                intButton_On_Flag(2) = 0
                D_Red(102, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(2)
            End If
            intLastButtonPressed = 2
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Button 3
        If e.X >= 121 And e.X <= 175 And e.Y >= 89 And e.Y <= 135 Then
            ' Same steps as button 1, using index 3 and the marker at (159, 89).
            If flgBusy = True Then Exit Sub
            flgBusy = True
            HighlightButtonPressed(3)
            Timer1.Enabled = False
            PlaySound.ClickItem()
            If intLastButtonPressed <> 3 Then
                TurnOffLastButtonPressed()
            End If
            If intButton_On_Flag(3) = 0 Then
                intButton_On_Flag(3) = 1
                D_Green(159, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(3)
            Else
                intButton_On_Flag(3) = 0
                D_Red(159, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(3)
            End If
            intLastButtonPressed = 3
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Button 4
        If e.X >= 179 And e.X <= 232 And e.Y >= 89 And e.Y <= 135 Then
            ' Same steps as button 1, using index 4 and the marker at (216, 89).
            If flgBusy = True Then Exit Sub
            flgBusy = True
            HighlightButtonPressed(4)
            Timer1.Enabled = False
            PlaySound.ClickItem()
            If intLastButtonPressed <> 4 Then
                TurnOffLastButtonPressed()
            End If
            If intButton_On_Flag(4) = 0 Then
                intButton_On_Flag(4) = 1
                D_Green(216, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(4)
            Else
                intButton_On_Flag(4) = 0
                D_Red(216, 89)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(4)
            End If
            intLastButtonPressed = 4
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Button 5
        If e.X >= 5 And e.X <= 59 And e.Y >= 158 And e.Y <= 205 Then
            ' First button of the second row, with the same steps and the marker at (45, 158).
            If flgBusy = True Then Exit Sub
            flgBusy = True
            HighlightButtonPressed(5)
            Timer1.Enabled = False
            PlaySound.ClickItem()
            If intLastButtonPressed <> 5 Then
                TurnOffLastButtonPressed()
            End If
            If intButton_On_Flag(5) = 0 Then
                intButton_On_Flag(5) = 1
                D_Green(45, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(5)
            Else
                intButton_On_Flag(5) = 0
                D_Red(45, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(5)
            End If
            intLastButtonPressed = 5
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Button 6
        If e.X >= 64 And e.X <= 117 And e.Y >= 158 And e.Y <= 205 Then
            ' Same steps, using index 6 and the marker at (102, 158).
            If flgBusy = True Then Exit Sub
            flgBusy = True
            HighlightButtonPressed(6)
            Timer1.Enabled = False
            PlaySound.ClickItem()
            If intLastButtonPressed <> 6 Then
                TurnOffLastButtonPressed()
            End If
            If intButton_On_Flag(6) = 0 Then
                intButton_On_Flag(6) = 1
                D_Green(102, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(6)
            Else
                intButton_On_Flag(6) = 0
                D_Red(102, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(6)
            End If
            intLastButtonPressed = 6
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Button 7
        If e.X >= 121 And e.X <= 175 And e.Y >= 158 And e.Y <= 205 Then
            ' Same steps, using index 7 and the marker at (159, 158). Here the highlight is drawn
            ' before flgBusy is set.
            If flgBusy = True Then Exit Sub
            HighlightButtonPressed(7)
            flgBusy = True
            Timer1.Enabled = False
            PlaySound.ClickItem()
            If intLastButtonPressed <> 7 Then
                TurnOffLastButtonPressed()
            End If
            If intButton_On_Flag(7) = 0 Then
                intButton_On_Flag(7) = 1
                D_Green(159, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(7)
            Else
                intButton_On_Flag(7) = 0
                D_Red(159, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(7)
            End If
            intLastButtonPressed = 7
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Button 8
        If e.X >= 179 And e.X <= 232 And e.Y >= 158 And e.Y <= 205 Then
            ' Same steps, using index 8 and the marker at (216, 158), again highlighting before
            ' setting flgBusy.
            If flgBusy = True Then Exit Sub
            HighlightButtonPressed(8)
            flgBusy = True
            Timer1.Enabled = False
            PlaySound.ClickItem()
            If intLastButtonPressed <> 8 Then
                TurnOffLastButtonPressed()
            End If
            If intButton_On_Flag(8) = 0 Then
                intButton_On_Flag(8) = 1
                D_Green(216, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOn(8)
            Else
                intButton_On_Flag(8) = 0
                D_Red(216, 158)
                picMain.Refresh()
                UpdateRecord_TurnButtonOff(8)
            End If
            intLastButtonPressed = 8
            Timer1.Enabled = True
            flgBusy = False
        End If

        'Roll around Denomination type 1
        If e.X > 9 And e.X < 63 And e.Y > 135 And e.Y < 147 Then
            ' Unit strip clicks do not check flgBusy and do not pause Timer1. The unit steps 1 to
            ' 8 and wraps, so 8 becomes 9 and is reset to 1. These are the unit codes that
            ' GET_dblRESULT selects on.
            PlaySound.ClickItem()
            intButUnit(1) = intButUnit(1) + 1
            If intButUnit(1) > 8 Then intButUnit(1) = 1
            ' The update targets only the row for this button number under intLastViewedMainID.
            ' The in-memory intButUnit and the stored DispType change together on each click.
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(1) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 1"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If

        'Roll around Denomination type 2
        If e.X > 66 And e.X < 120 And e.Y > 135 And e.Y < 147 Then
            PlaySound.ClickItem()

            ' Same wrap from 8 back to 1 for button 2's unit, stored with ButtonNo = 2.
            intButUnit(2) = intButUnit(2) + 1
            If intButUnit(2) > 8 Then intButUnit(2) = 1
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(2) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 2"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If

        'Roll around Denomination type 3
        If e.X > 123 And e.X < 177 And e.Y > 135 And e.Y < 147 Then
            PlaySound.ClickItem()
            ' Same wrap for button 3's unit.
            intButUnit(3) = intButUnit(3) + 1
            If intButUnit(3) > 8 Then intButUnit(3) = 1
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(3) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 3"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If

        'Roll around Denomination type 4
        If e.X > 180 And e.X < 237 And e.Y > 135 And e.Y < 147 Then
            PlaySound.ClickItem()
            ' Same wrap for button 4's unit. This strip reaches x 236, slightly wider than button
            ' 4 above it.
            intButUnit(4) = intButUnit(4) + 1
            If intButUnit(4) > 8 Then intButUnit(4) = 1
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(4) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 4"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If

        'Roll around Denomination type 5
        If e.X > 9 And e.X < 63 And e.Y > 205 And e.Y < 217 Then
            PlaySound.ClickItem()
            ' Same wrap for button 5, the first strip of the second row.
            intButUnit(5) = intButUnit(5) + 1
            If intButUnit(5) > 8 Then intButUnit(5) = 1
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(5) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 5"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If

        'Roll around Denomination type 6
        If e.X > 66 And e.X < 120 And e.Y > 205 And e.Y < 217 Then
            PlaySound.ClickItem()
            ' Same wrap for button 6's unit.
            intButUnit(6) = intButUnit(6) + 1
            If intButUnit(6) > 8 Then intButUnit(6) = 1
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(6) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 6"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If

        'Roll around Denomination type 7
        If e.X > 123 And e.X < 177 And e.Y > 205 And e.Y < 217 Then
            PlaySound.ClickItem()
            ' Same wrap for button 7's unit.
            intButUnit(7) = intButUnit(7) + 1
            If intButUnit(7) > 8 Then intButUnit(7) = 1
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(7) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 7"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If

        'Roll around Denomination type 8
        If e.X > 180 And e.X < 237 And e.Y > 205 And e.Y < 217 Then
            PlaySound.ClickItem()
            ' Same wrap for button 8's unit.
            intButUnit(8) = intButUnit(8) + 1
            If intButUnit(8) > 8 Then intButUnit(8) = 1
            SQL1 = "UPDATE SubTasks SET DispType = " & intButUnit(8) & " WHERE MainID = " & intLastViewedMainID & " AND ButtonNo = 8"
            ExecuteSQLCommandALREADYOPEN(SQL1)
        End If
        ' Runs at the end of every click that passes the trial check and is not turned away by
        ' flgBusy.
        GC.Collect()
    End Sub

#Region "CALCULATIONS"
    ''' <summary>
    ''' Calculates the charge for button intResult from its dblSubSeconds, hourly rate and unit
    ''' code, and leaves the result in dblResult for the caller to read afterwards. If intButUnit
    ''' holds a value outside 1 to 8, no case matches and dblResult keeps whatever value it had
    ''' before.
    ''' </summary>
    Private Sub GET_dblRESULT(ByVal intResult As Integer)
        If intButtonBillable(intResult) = 1 Then
            Select Case intButUnit(intResult)
                Case Is = 1
                    ' Unit 1 is charged in exact proportion with no rounding. For example, 5400
                    ' seconds at a rate of 40 gives 1.5 × 40 = 60, and zero seconds already gives
                    ' 0 without a guard.
                    dblResult = (dblSubSeconds(intResult) / 3600) * dbltxtRate(intResult)
                Case Is = 2
                    If dblSubSeconds(intResult) > 0 Then
                        ' Rounded units charge each started unit. For example, 61 seconds gives
                        ' Ceiling(1.0167) = 2 minutes and 60 seconds 1 minute, each at a sixtieth of
                        ' the hourly rate. The > 0 test keeps zero time at a charge of 0.
                        dblResult = Math.Ceiling(dblSubSeconds(intResult) / 60) * (dbltxtRate(intResult) / 60) 'minutes
                    Else
                        dblResult = 0
                    End If
                Case Is = 3
                    If dblSubSeconds(intResult) > 0 Then
                        ' For example, 1000 seconds at a rate of 40 gives Ceiling(1.11) = 2
                        ' quarter hours at 10 each, so 20.
                        dblResult = Math.Ceiling(dblSubSeconds(intResult) / 900) * (dbltxtRate(intResult) / 4) 'quarter-hours
                    Else
                        dblResult = 0
                    End If
                Case Is = 4
                    If dblSubSeconds(intResult) > 0 Then
                        ' For example, 1801 seconds gives Ceiling(1.0006) = 2 half hours, so the
                        ' full hourly rate.
                        dblResult = Math.Ceiling(dblSubSeconds(intResult) / 1800) * (dbltxtRate(intResult) / 2) 'half-hours
                    Else
                        dblResult = 0
                    End If

                Case Is = 5
                    If dblSubSeconds(intResult) > 0 Then
                        ' Whole hours are charged for any part of an hour started. For example,
                        ' 3601 seconds gives 2 × rate.
                        dblResult = Math.Ceiling(dblSubSeconds(intResult) / 3600) * dbltxtRate(intResult) 'hours
                    Else
                        dblResult = 0
                    End If
                Case Is = 6
                    If dblSubSeconds(intResult) > 0 Then
                        ' Day units need dblHoursInDay above zero. With 8 hours in a day, a
                        ' quarter day is 2 hours. Then 3 hours gives Ceiling(1.5) = 2 quarter days
                        ' at 8 × rate / 4 each, so 4 × rate.
                        dblResult = Math.Ceiling((dblSubSeconds(intResult) / 3600) / (dblHoursInDay / 4)) * ((dbltxtRate(intResult) * dblHoursInDay) / 4) 'quarter-days
                    Else
                        dblResult = 0
                    End If
                Case Is = 7
                    If dblSubSeconds(intResult) > 0 Then
                        ' With 8 hours in a day, 5 hours gives Ceiling(5 / 4) = 2 half days at 4 ×
                        ' rate each.
                        dblResult = Math.Ceiling((dblSubSeconds(intResult) / 3600) / (dblHoursInDay / 2)) * ((dbltxtRate(intResult) * dblHoursInDay) / 2) 'half-days
                    Else
                        dblResult = 0
                    End If
                Case Is = 8
                    If dblSubSeconds(intResult) > 0 Then
                        ' With 8 hours in a day, 10 hours gives Ceiling(1.25) = 2 days at 8 × rate
                        ' each.
                        dblResult = Math.Ceiling((dblSubSeconds(intResult) / 3600) / dblHoursInDay) * (dbltxtRate(intResult) * dblHoursInDay) 'full-days
                    Else
                        dblResult = 0
                    End If
            End Select
        Else
            ' A button that is not billable always charges 0, whatever its time or rate.
            dblResult = 0
        End If
    End Sub
    ''' <summary>
    ''' Uses the same unit rules and formulas as GET_dblRESULT, but reads dblSeconds instead of
    ''' dblSubSeconds. Keeping the two routines identical keeps both kinds of total on the same
    ''' charging rules. Like GET_dblRESULT, it leaves dblResult unchanged for a unit code outside 1
    ''' to 8.
    ''' </summary>
    Private Sub GET_dblRESULT_RANGE(ByVal intResult As Integer)
        If intButtonBillable(intResult) = 1 Then
            Select Case intButUnit(intResult)
                Case Is = 1
                    ' For example, 900 seconds at a rate of 60 gives 0.25 × 60 = 15.
                    dblResult = (dblSeconds(intResult) / 3600) * dbltxtRate(intResult)
                Case Is = 2
                    If dblSeconds(intResult) > 0 Then
                        dblResult = Math.Ceiling(dblSeconds(intResult) / 60) * (dbltxtRate(intResult) / 60) 'minutes
                    Else
                        dblResult = 0
                    End If
                Case Is = 3
                    If dblSeconds(intResult) > 0 Then
                        ' For example, 901 seconds gives Ceiling(1.001) = 2 quarter hours, so half
                        ' the rate.
                        dblResult = Math.Ceiling(dblSeconds(intResult) / 900) * (dbltxtRate(intResult) / 4) 'quarter-hours
                    Else
                        dblResult = 0
                    End If
                Case Is = 4
                    If dblSeconds(intResult) > 0 Then
                        dblResult = Math.Ceiling(dblSeconds(intResult) / 1800) * (dbltxtRate(intResult) / 2) 'half-hours
                    Else
                        dblResult = 0
                    End If
                Case Is = 5
                    If dblSeconds(intResult) > 0 Then
                        ' For example, 7200 seconds gives exactly 2 hours, and 7201 seconds gives
                        ' 3.
                        dblResult = Math.Ceiling(dblSeconds(intResult) / 3600) * dbltxtRate(intResult) 'hours
                    Else
                        dblResult = 0
                    End If
                Case Is = 6
                    If dblSeconds(intResult) > 0 Then
                        ' For example, with 6 hours in a day a quarter day is 1.5 hours. Then 2
                        ' hours gives Ceiling(1.33) = 2 quarter days, charged at 1.5 × rate each.
                        dblResult = Math.Ceiling((dblSeconds(intResult) / 3600) / (dblHoursInDay / 4)) * ((dbltxtRate(intResult) * dblHoursInDay) / 4) 'quarter-days
                    Else
                        dblResult = 0
                    End If
                Case Is = 7
                    If dblSeconds(intResult) > 0 Then
                        ' For example, with 7.5 hours in a day a half day is 3.75 hours. Then 4
                        ' hours gives Ceiling(1.07) = 2 half days, so 7.5 × rate.
                        dblResult = Math.Ceiling((dblSeconds(intResult) / 3600) / (dblHoursInDay / 2)) * ((dbltxtRate(intResult) * dblHoursInDay) / 2) 'half-days
                    Else
                        dblResult = 0
                    End If
                Case Is = 8
                    If dblSeconds(intResult) > 0 Then
                        ' Any time up to dblHoursInDay counts as one full day. One second beyond
                        ' it makes two days.
                        dblResult = Math.Ceiling((dblSeconds(intResult) / 3600) / dblHoursInDay) * (dbltxtRate(intResult) * dblHoursInDay) 'full-days
                    Else
                        dblResult = 0
                    End If
            End Select
        Else
            ' A button that is not billable charges 0 here as well.
            dblResult = 0
        End If
    End Sub
#End Region


End Class
