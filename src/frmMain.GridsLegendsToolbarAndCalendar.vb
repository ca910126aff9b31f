' Draws the hand-painted parts of the main form: divider lines on three overview grids, time bars
' for the third overview read from the SubStartStop table, legend rows under three pie charts, a
' highlight frame on a toolbar bitmap that several picture boxes share, and a small month
' calendar. All drawing goes onto Graphics objects held in form fields. A picture box shows the
' result only once it is given the bitmap and refreshed. The four chart MouseDown handlers send
' taps on a strip near the bottom of a chart to one of three pie chart frames. The toolbar and
' calendar each rebuild their bitmap from a stored or embedded image before new marks are drawn on
' it.
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the fixed vertical dividers on the second overview, running from y 32 to 143 (111
    ''' pixels, the same height as the white fills). It has the same right-hand edge as RedrawGrid
    ''' but lacks the divider at x 182.
    ''' </summary>
    Private Sub RedrawGrid2()
        ' A pen is created for each call and disposed at the end. BlackPen and WhiteBrush are
        ' shared form fields, so they are not disposed here.
        Dim LightPen As New System.Drawing.Pen(Color.FromArgb(&HC6, &HBD, &H9C))

        objDisplay_Over2Object.DrawLine(BlackPen, 62, 32, 62, 143)
        objDisplay_Over2Object.DrawLine(BlackPen, 230, 32, 230, 143)

        ' The edge is built from left to right: a white strip at x 231 to 235, a light line at
        ' 236, then white at 237 to 240. The black line at 237 is drawn last so that it covers the
        ' first column of the second fill, which means this order has to be kept.
        objDisplay_Over2Object.FillRectangle(WhiteBrush, 231, 32, 5, 111)
        objDisplay_Over2Object.DrawLine(LightPen, 236, 32, 236, 143)
        objDisplay_Over2Object.FillRectangle(WhiteBrush, 237, 32, 4, 111)
        objDisplay_Over2Object.DrawLine(BlackPen, 237, 32, 237, 143)
        LightPen.Dispose()

    End Sub
    ''' <summary>
    ''' Draws only the right-hand edge of the third overview, with no inner dividers. It runs after
    ''' DrawOverviewBoxes3 so that the edge is painted over any bar that reaches past x 230.
    ''' </summary>
    Private Sub RedrawGrid3()
        Dim LightPen As New System.Drawing.Pen(Color.FromArgb(&HC6, &HBD, &H9C))


        objDisplay_Over3Object.DrawLine(BlackPen, 230, 32, 230, 143)
        objDisplay_Over3Object.FillRectangle(WhiteBrush, 231, 32, 5, 111)
        objDisplay_Over3Object.DrawLine(LightPen, 236, 32, 236, 143)
        objDisplay_Over3Object.FillRectangle(WhiteBrush, 237, 32, 4, 111)
        objDisplay_Over3Object.DrawLine(BlackPen, 237, 32, 237, 143)
        LightPen.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the dividers of the first overview at x 62, 182 and 230, then the same layered white,
    ''' light and black edge used by the other two grids.
    ''' </summary>
    Private Sub RedrawGrid()
        Dim LightPen As New System.Drawing.Pen(Color.FromArgb(&HC6, &HBD, &H9C))

        objDisplay_Over1Object.DrawLine(BlackPen, 62, 32, 62, 143)
        objDisplay_Over1Object.DrawLine(BlackPen, 182, 32, 182, 143)
        objDisplay_Over1Object.DrawLine(BlackPen, 230, 32, 230, 143)

        objDisplay_Over1Object.FillRectangle(WhiteBrush, 231, 32, 5, 111)
        objDisplay_Over1Object.DrawLine(LightPen, 236, 32, 236, 143)
        objDisplay_Over1Object.FillRectangle(WhiteBrush, 237, 32, 4, 111)
        objDisplay_Over1Object.DrawLine(BlackPen, 237, 32, 237, 143)
        LightPen.Dispose()

    End Sub
    ''' <summary>
    ''' Draws one shaded bar for each SubStartStop row of the main record last viewed. The first
    ''' query only checks that a row exists. When none does, Timer1 is turned on and the method
    ''' returns early, so neither the bars nor RedrawGrid3 are drawn.
    ''' </summary>
    Private Sub DrawOverviewBoxes3()
        Dim intStart As Integer
        Dim intend As Integer
        Dim intYBegin As Integer
        Dim intYEnd As Integer

        Dim blnRecordFound As Boolean
        ' The date navigation for view 3 is drawn before the early exit, so it still appears when
        ' there are no rows.
        DisplayOverviewDateNavigation(3)
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()
        Try
            ' Exit While after the first Read means that a single row is enough to set the flag.
            ' The reader is closed and the command disposed after the Try, including when an
            ' exception was shown.
            While dtr.Read()
                blnRecordFound = True
                Exit While
            End While
        Catch exsql As SqlCeException
            MsgBox("Database failure occured: " & exsql.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()
        If blnRecordFound = False Then
            Timer1.Enabled = True
            Exit Sub
        End If
        ' The same query is opened again because the first reader was closed after the existence
        ' check.
        SQL1 = "Select * FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader()
        Try
            While dtr.Read()
                intBut = dtr.Item("ButtonNo")

                ' When SubStop is not numeric, the entry is treated as still running and its bar
                ' ends at the current time.
                If IsNumeric(dtr.Item("SubStop")) = False Then
                    datStart = SerializationToDate(dtr.Item("SubStart"))
                    datEnd = Now()
                Else
                    datStart = SerializationToDate(dtr.Item("SubStart"))
                    datEnd = SerializationToDate(dtr.Item("SubStop"))
                End If


                ' ButtonNo picks a 14-pixel band. For example, ButtonNo 2 gives rows 28 to 41,
                ' which are drawn from y 46 (18 + 28) with height 13.
                intYBegin = (intBut * 14)
                intYEnd = ((intBut + 1) * 14) - 1


                ' VB "/" is floating-point division, so the seconds become fractional hours, which
                ' are then scaled by 1554/5177 and rounded when stored in an Integer. For example,
                ' 10 hours after datStartThisMonth gives 10 * 1554 / 5177 ≈ 3.0, which becomes 3.
                intStart = ((DateDiff("s", datStartThisMonth, datStart) / 60 / 60) * 1554) / 5177
                intend = ((DateDiff("s", datStartThisMonth, datEnd) / 60 / 60) * 1554) / 5177

                ' A bar that lies wholly before datStartThisMonth is skipped. One that only starts
                ' before it is clipped to x 0, so it begins at the left margin of 7.
                If Not (intStart < 0 And intend < 0) Then
                    If intStart < 0 Then intStart = 0
                    If intend < 0 Then intend = 0
                    ' The width is intend - intStart + 1, so a start and end in the same column
                    ' still draw a 1-pixel bar. The height is always 13.
                    Draw3DShadedBar(3, 7 + intStart, 18 + intYBegin, (7 + intend + 1) - (7 + intStart), (18 + intYEnd) - (18 + intYBegin))
                End If
            End While
        Catch exsql As SqlCeException
            MsgBox("Database failure occured: " & exsql.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        dtr.Close()
        cmd.Dispose()

        RedrawGrid3()

    End Sub
    ''' <summary>
    ''' Draws one legend row under the first pie chart. intBut 0 to 3 places the row in the left
    ''' column (x 15) and 4 to 7 in the right column (x 125), with rows 16 pixels apart starting at
    ''' y 149. Any other value leaves both coordinates at 0. The percentage comes from PiePV at the
    ''' form-level index intD, not from intBut.
    ''' </summary>
    Public Sub Draw_Sub_PercentageExpense(ByVal sZ As String, ByVal intBut As Integer)

        Dim intX, intY As Integer

        Select Case intBut
            Case 0
                intX = 15
                intY = 149
            Case 1
                intX = 15
                intY = 165
            Case 2
                intX = 15
                intY = 181
            Case 3
                intX = 15
                intY = 197
            Case 4
                intX = 125
                intY = 149
            Case 5
                intX = 125
                intY = 165
            Case 6
                intX = 125
                intY = 181
            Case 7
                intX = 125
                intY = 197
        End Select

        ' An empty label draws nothing at all, so unused slots stay blank.
        If sZ <> "" Then

            ' A slice of zero or less is greyed out and shown as 0.00 %. Otherwise the label is
            ' black and the swatch is filled with whatever colour VariableBrush holds at the time
            ' of the call.
            If PiePV(intD, 2) <= 0 Then
                objDisplay_ChartObject.DrawString(sZ, GeneralFont7, GreyBrush, intX + 20, intY)
                ' FormatNumber arguments: 2 decimals, a leading zero, no parentheses for negatives
                ' and no digit grouping. So 0.5 shows as "0.50" and 1234.5 as "1234.50".
                objDisplay_ChartObject.DrawString(FormatNumber(0, 2, TriState.True, TriState.False, TriState.False) & " %", GeneralFont7, GreyBrush, intX + 68, intY)
                ' A 10x10 outline with a 9x9 fill inset by one pixel, leaving the border visible.
                objDisplay_ChartObject.DrawRectangle(GreyPen, intX, intY, 10, 10)
                objDisplay_ChartObject.FillRectangle(LightGreyBrush, intX + 1, intY + 1, 9, 9)
            Else
                objDisplay_ChartObject.DrawString(sZ, GeneralFont7, BlackBrush, intX + 20, intY)
                objDisplay_ChartObject.DrawString(FormatNumber((PiePV(intD, 2)), 2, TriState.True, TriState.False, TriState.False) & " %", GeneralFont7, BlackBrush, intX + 68, intY)
                objDisplay_ChartObject.DrawRectangle(BlackPen, intX, intY, 10, 10)
                objDisplay_ChartObject.FillRectangle(VariableBrush, intX + 1, intY + 1, 9, 9)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same layout as Draw_Sub_PercentageExpense, but it draws on the third chart. In the greyed
    ''' branch it prints the stored PiePV value instead of a literal zero.
    ''' </summary>
    Public Sub Draw_Sub_PercentageExpense3(ByVal sZ As String, ByVal intBut As Integer)

        Dim intX, intY As Integer

        Select Case intBut
            Case 0
                intX = 15
                intY = 149
            Case 1
                intX = 15
                intY = 165
            Case 2
                intX = 15
                intY = 181
            Case 3
                intX = 15
                intY = 197
            Case 4
                intX = 125
                intY = 149
            Case 5
                intX = 125
                intY = 165
            Case 6
                intX = 125
                intY = 181
            Case 7
                intX = 125
                intY = 197
        End Select

        If sZ <> "" Then
            If PiePV(intD, 2) <= 0 Then
                objDisplay_Chart3Object.DrawString(sZ, GeneralFont7, GreyBrush, intX + 20, intY)
                objDisplay_Chart3Object.DrawString(FormatNumber((PiePV(intD, 2)), 2, TriState.True, TriState.False, TriState.False) & " %", GeneralFont7, GreyBrush, intX + 68, intY)
                objDisplay_Chart3Object.DrawRectangle(GreyPen, intX, intY, 10, 10)
                objDisplay_Chart3Object.FillRectangle(LightGreyBrush, intX + 1, intY + 1, 9, 9)
            Else
                objDisplay_Chart3Object.DrawString(sZ, GeneralFont7, BlackBrush, intX + 20, intY)
                objDisplay_Chart3Object.DrawString(FormatNumber((PiePV(intD, 2)), 2, TriState.True, TriState.False, TriState.False) & " %", GeneralFont7, BlackBrush, intX + 68, intY)
                objDisplay_Chart3Object.DrawRectangle(BlackPen, intX, intY, 10, 10)
                objDisplay_Chart3Object.FillRectangle(VariableBrush, intX + 1, intY + 1, 9, 9)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Legend for the second chart, which has only two rows (y 153 and 173) and places the
    ''' percentage at x + 100. Unlike the other two legend methods, intD is taken here as a
    ''' parameter.
    ''' </summary>
    Public Sub Draw_Sub_PercentageExpense2(ByVal sZ As String, ByVal intBut As Integer, ByVal intD As Integer)

        Dim intX, intY As Integer

        Select Case intBut
            Case 0
                intX = 15
                intY = 153
            Case 1
                intX = 15
                intY = 173
                ' Slice 1 is set to the remainder of slice 0 so that the two always add up to 100.
                ' For example, 37.5 gives 62.5. This needs PiePV(0, 2) to be filled in before the
                ' row for intBut 1 is drawn.
                PiePV(1, 2) = 100 - PiePV(0, 2)
        End Select

        If sZ <> "" Then
            objDisplay_Chart2Object.DrawString(sZ, GeneralFont7, BlackBrush, intX + 20, intY)
            objDisplay_Chart2Object.DrawString(FormatNumber((PiePV(intD, 2)), 2, TriState.True, TriState.False, TriState.False) & " %", GeneralFont7, BlackBrush, intX + 100, intY)

            objDisplay_Chart2Object.DrawRectangle(BlackPen, intX, intY, 10, 10)
            objDisplay_Chart2Object.FillRectangle(VariableBrush, intX + 1, intY + 1, 9, 9)
        End If

    End Sub

    Private Sub picChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picChart.MouseDown
        ' The three zones are inclusive and tested with separate Ifs: x 168 to 190, 191 to 215
        ' and 216 to 240, so a tap runs one of them. The same code is repeated in all four
        ' MouseDown handlers, so edits must be made in each.
        If e.X >= 168 And e.X <= 190 And e.Y >= 214 And e.Y <= 232 Then

            ' The target frame is shown and brought to the front before its pie is drawn. InitPB
            ' and CloPB bracket the redraw.
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart3.Visible = True
            fraChart3.BringToFront()
            InitPB()
            Draw_Pie_Chart3()
            CloPB()
        End If
        If e.X >= 191 And e.X <= 215 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart.Visible = True
            fraChart.BringToFront()
            InitPB()
            Draw_Pie_Chart()
            CloPB()
        End If
        If e.X >= 216 And e.X <= 240 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart2.Visible = True
            fraChart2.BringToFront()
            InitPB()
            Draw_Pie_Chart2()
            CloPB()
        End If

    End Sub

    ''' <summary>
    ''' Same three zones as picChart_MouseDown, with the same vertical band from y 214 to 232.
    ''' </summary>
    Private Sub picChart2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picChart2.MouseDown
        If e.X >= 168 And e.X <= 190 And e.Y >= 214 And e.Y <= 232 Then

            PlaySound.MenuPop()
            HideAllFrames()
            fraChart3.Visible = True
            fraChart3.BringToFront()
            InitPB()
            Draw_Pie_Chart3()
            CloPB()
        End If
        If e.X >= 191 And e.X <= 215 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart.Visible = True
            fraChart.BringToFront()
            InitPB()
            Draw_Pie_Chart()
            CloPB()
        End If
        If e.X >= 216 And e.X <= 240 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart2.Visible = True
            fraChart2.BringToFront()
            InitPB()
            Draw_Pie_Chart2()
            CloPB()
        End If

    End Sub

    ''' <summary>
    ''' Same zone routing as the chart picture handlers. The coordinates here are relative to the
    ''' frame, not to the picture inside it.
    ''' </summary>
    Private Sub fraChart3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fraChart3.MouseDown
        If e.X >= 168 And e.X <= 190 And e.Y >= 214 And e.Y <= 232 Then

            PlaySound.MenuPop()
            HideAllFrames()
            fraChart3.Visible = True
            fraChart3.BringToFront()
            InitPB()
            Draw_Pie_Chart3()
            CloPB()
        End If
        If e.X >= 191 And e.X <= 215 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart.Visible = True
            fraChart.BringToFront()
            InitPB()
            Draw_Pie_Chart()
            CloPB()
        End If
        If e.X >= 216 And e.X <= 240 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart2.Visible = True
            fraChart2.BringToFront()
            InitPB()
            Draw_Pie_Chart2()
            CloPB()
        End If

    End Sub


    ''' <summary>
    ''' Same zone routing again, for taps on the third chart's picture.
    ''' </summary>
    Private Sub picChart3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picChart3.MouseDown
        If e.X >= 168 And e.X <= 190 And e.Y >= 214 And e.Y <= 232 Then

            PlaySound.MenuPop()
            HideAllFrames()
            fraChart3.Visible = True
            fraChart3.BringToFront()
            InitPB()
            Draw_Pie_Chart3()
            CloPB()
        End If
        If e.X >= 191 And e.X <= 215 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart.Visible = True
            fraChart.BringToFront()
            InitPB()
            Draw_Pie_Chart()
            CloPB()
        End If
        If e.X >= 216 And e.X <= 240 And e.Y >= 214 And e.Y <= 232 Then
            PlaySound.MenuPop()
            HideAllFrames()
            fraChart2.Visible = True
            fraChart2.BringToFront()
            InitPB()
            Draw_Pie_Chart2()
            CloPB()
        End If

    End Sub


    Private Sub picToolbar9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picToolbar9.MouseDown
        ' Only the X coordinate is passed on, so the toolbar is hit-tested by column alone.
        Toolbar_Clicked(e.X)
    End Sub

    ''' <summary>
    ''' Wipes the toolbar back to PERSISTENT_BITMAP_Toolbar, which removes any earlier highlight
    ''' frame. The old Graphics is disposed before a new one is made on the same bitmap. Because all
    ''' seven picture boxes are given that single bitmap, one drawing shows on every toolbar.
    ''' </summary>
    Private Sub Toolbar_cls()

        If objDisplay_ToolbarObject IsNot Nothing Then objDisplay_ToolbarObject.Dispose()
        objDisplay_ToolbarObject = Graphics.FromImage(objDisplayBitmap_ToolbarObject)
        objDisplay_ToolbarObject.DrawImage(PERSISTENT_BITMAP_Toolbar, 0, 0)
        picToolbar.Image = objDisplayBitmap_ToolbarObject
        picToolbar2.Image = objDisplayBitmap_ToolbarObject
        picToolbar3.Image = objDisplayBitmap_ToolbarObject
        picToolbar4.Image = objDisplayBitmap_ToolbarObject
        picToolbar5.Image = objDisplayBitmap_ToolbarObject
        picToolbar6.Image = objDisplayBitmap_ToolbarObject
        picToolbar9.Image = objDisplayBitmap_ToolbarObject

    End Sub
    ''' <summary>
    ''' Assigning the bitmap alone does not repaint a box, so each box is refreshed to pick up the
    ''' new drawing.
    ''' </summary>
    Private Sub Display_Toolbar()
        picToolbar.Image = objDisplayBitmap_ToolbarObject
        picToolbar.Refresh()
        picToolbar2.Image = objDisplayBitmap_ToolbarObject
        picToolbar2.Refresh()
        picToolbar3.Image = objDisplayBitmap_ToolbarObject
        picToolbar3.Refresh()
        picToolbar4.Image = objDisplayBitmap_ToolbarObject
        picToolbar4.Refresh()
        picToolbar5.Image = objDisplayBitmap_ToolbarObject
        picToolbar5.Refresh()
        picToolbar6.Image = objDisplayBitmap_ToolbarObject
        picToolbar6.Refresh()
        picToolbar9.Image = objDisplayBitmap_ToolbarObject
        picToolbar9.Refresh()

    End Sub

    Private Sub Display_Report()
        picReport.Image = objDisplayBitmap_ReportObject
        picReport.Refresh()
    End Sub

    ''' <summary>
    ''' Clears the toolbar, then draws a yellow frame around slot intSelected. Slots start at x 1,
    ''' 41, 81, 121, 162 and 202. Any other value leaves the toolbar plain but still shows it and
    ''' starts timToolbar.
    ''' </summary>
    Private Sub DrawJoin(ByVal intSelected As Integer)
        Dim intX As Integer
        Toolbar_cls()
        Select Case intSelected
            Case 1
                intX = 1
                ' The top and bottom edges are drawn first, then the full-height sides. The four
                ' short lines at rows 2 and 32 add a one-pixel tick inside each corner.
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 1, intX + 36, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 33, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX, 2, intX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 36, 2, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 2, intX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 2, intX + 36, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 32, intX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 32, intX + 36, 32)
            Case 2
                intX = 41
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 1, intX + 36, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 33, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX, 2, intX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 36, 2, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 2, intX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 2, intX + 36, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 32, intX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 32, intX + 36, 32)
            Case 3
                intX = 81
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 1, intX + 36, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 33, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX, 2, intX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 36, 2, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 2, intX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 2, intX + 36, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 32, intX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 32, intX + 36, 32)
            Case 4
                intX = 121
                ' Slot 4 is one pixel wider than the others, so its right edge sits at + 37
                ' instead of + 36.
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 1, intX + 37, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 33, intX + 37, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX, 2, intX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 37, 2, intX + 37, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 2, intX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 36, 2, intX + 37, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 32, intX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 36, 32, intX + 37, 32)
            Case 5
                intX = 162
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 1, intX + 36, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 33, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX, 2, intX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 36, 2, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 2, intX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 2, intX + 36, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 32, intX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 32, intX + 36, 32)
            Case 6
                intX = 202
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 1, intX + 36, 1)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 33, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX, 2, intX, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 36, 2, intX + 36, 33)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 2, intX, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 2, intX + 36, 2)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 1, 32, intX, 32)
                objDisplay_ToolbarObject.DrawLine(YellowPen, intX + 35, 32, intX + 36, 32)
        End Select
        Display_Toolbar()
        timToolbar.Enabled = True

    End Sub

    ''' <summary>
    ''' ButtonDirection 1 moves stDate forward one year and 2 moves it back; any other value does
    ''' nothing. Only the month name is redrawn here, not the day grid. DateAdd turns 29 February
    ''' into 28 February in a year that has no leap day.
    ''' </summary>
    Public Sub TimerYear_tick()

        Select Case ButtonDirection
            Case 1
                stDate = DateAdd("yyyy", 1, stDate)
                drawmonthname(stDate)
            Case 2
                stDate = DateAdd("yyyy", -1, stDate)
                drawmonthname(stDate)
        End Select

    End Sub

    Public Sub txtCalendarDate_Click()
        PlaySound.ClickItem()
        ' An empty box opens the calendar on today. Otherwise the text is parsed with CDate, which
        ' throws InvalidCastException when the text is not a date.
        If txtCalendarDate.Text = "" Then
            OpenCloseCalendar(Now)
        Else
            OpenCloseCalendar(CDate(txtCalendarDate.Text))
        End If

        ' On Error Resume Next
    End Sub

    ''' <summary>
    ''' Resets prevX and prevY to 0, so that no earlier cell counts as the previous selection. The
    ''' month name is drawn before the calendar is made visible, and the day grid after.
    ''' </summary>
    Public Sub OpenCloseCalendar(ByVal dtInitial As Date)
        stDate = dtInitial
        prevX = 0
        prevY = 0
        drawmonthname(stDate)
        picCal.Visible = True
        DrawNumericDaysOfMonthMatrix(stDate)

    End Sub

    Public Sub Initialise_Calendar()
        DisplayCalendarDaysBarSunToSat()

        ' aDayWidth is indexed by day number from 1 to 31. Every day starts at a width of 10, and
        ' that width sets the offset of the highlight box and the text within a cell.
        For ii = 1 To 31
            aDayWidth(ii) = 10
        Next
        stDate = Now()

        DrawNumericDaysOfMonthMatrix(stDate)
        drawmonthname(stDate)
        ' The date is turned into text using the current culture. txtCalendarDate_Click later
        ' reads that text back with CDate.
        txtCalendarDate.Text = stDate

    End Sub

    ''' <summary>
    ''' arrayDay is a 1-based cell in a grid 7 columns wide, with cells 17 pixels wide and 13 high
    ''' starting at y 37. For example, cell 10 is column 2, row 1. With a day width of 10, the box
    ''' is at x 42 and y 50 with size 13x11, and the text is at x 45.
    ''' </summary>
    Private Sub HighlightCurrentOrSelectedDate(ByVal xC As Integer, ByVal yC As Integer, ByVal xP As Integer, ByVal yP As Integer, ByVal arrayDay As Integer)
        ' Multiples of 7 take the last column, at the fixed x of 102 (6 * 17). For these cells
        ' (arrayDay - 2) \ 7 gives the same row as (arrayDay - 1) \ 7; for example, 14 gives row 1
        ' either way.
        If (arrayDay Mod 7) <> 0 Then
            ' aDateArray holds the day as text. It is drawn as given and converted with CInt to
            ' look up that day's width.
            objDisplay_Calendar.DrawRectangle(RedPen, ((arrayDay - 1) Mod 7) * 17 + aDayWidth(CInt(aDateArray(arrayDay))) - 2, 37 + ((arrayDay - 1) \ 7) * 13, aDayWidth(CInt(aDateArray(arrayDay))) + 3, 11)
            objDisplay_Calendar.DrawString(aDateArray(arrayDay), GeneralFont7, BlackBrush, ((arrayDay - 1) Mod 7) * 17 + aDayWidth(CInt(aDateArray(arrayDay))) + 1, 37 + ((arrayDay - 1) \ 7) * 13)
        Else
            objDisplay_Calendar.DrawRectangle(RedPen, 102 + aDayWidth(CInt(aDateArray(arrayDay))) - 2, 37 + ((arrayDay - 2) \ 7) * 13, aDayWidth(CInt(aDateArray(arrayDay))) + 3, 11)
            objDisplay_Calendar.DrawString(aDateArray(arrayDay), GeneralFont7, BlackBrush, 102 + aDayWidth(CInt(aDateArray(arrayDay))) + 1, 37 + ((arrayDay - 2) \ 7) * 13)
        End If
        xP = xC
        yP = yC

    End Sub
    Private Sub Calendar_CLS()
        ' The resource name must match the embedded file exactly. If it does not, the stream is
        ' Nothing and the Bitmap constructor fails. Each call starts from a fresh copy of the
        ' image, and the Graphics on the last copy is released.
        If objDisplay_Calendar IsNot Nothing Then objDisplay_Calendar.Dispose()
        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.mscroll2.gif")
        objDisplayBitmap_Calendar = New Bitmap(STREAM_GENERAL)

        'create the graphics object from the bitmap
        objDisplay_Calendar = Graphics.FromImage(objDisplayBitmap_Calendar)
    End Sub



End Class
