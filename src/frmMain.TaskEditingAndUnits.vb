' Deletes the displayed task and redraws the main form, shows or hides the Sip as the rate and
' text boxes gain or lose focus, and cycles the unit-type images on two rows of eight picture
' boxes. Delete_Task works through the database connection cn and the shared SQL1, cmd and dtr
' fields. It sets flgLoading for the whole rebuild and then hands off to FillTaskCombo,
' GetLastViewedTask, CalculateTotalSeccondsForButton and UpdateTimes. The picture boxes keep their
' state in intButtonType and intButtonType2, holding codes 1 to 8, and draw from
' PERSISTENT_BITMAP_TYPE1 to PERSISTENT_BITMAP_TYPE8. GetTheTimeDispType and GetTheTimeDispType2
' share one Graphics field and one bitmap field. EditTask redraws the picUnit row from
' intButtonType before it shows the fraSetup panel.
#Region " Imports statements "
Imports System.Data.SqlServerCe
Imports System.Drawing.Drawing2D
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Procedures "
    ''' <summary>
    ''' Deletes the task in intLastViewedMainID, then makes a remaining task the current one and
    ''' rebuilds the combo, the task view and the time totals from the database.
    ''' </summary>
    Private Sub Delete_Task()
        
        ' Click Sound
        PlaySound.ClickItem()
        ' At least one task must always exist, so the delete stops when the combo holds one item
        ' or none and nothing in the database changes.
        If (cmbTask.Items.Count <= 1) Then
            MsgBox("You must have at least one task in Billable Buddy. The existing task can be edited to your requirements.", vbExclamation Or vbOKOnly, "Delete task.")
            Exit Sub
        End If

        ' The confirmation result goes into the shared response field, and only a No answer stops
        ' the delete.
        response = MsgBox("Are you sure that you want to delete the currently displayed task ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete task.")

        ' Returning here happens before flgLoading is set and before any SQL runs, so a cancelled
        ' delete leaves no state to undo.
        If response = vbNo Then Exit Sub
        ' Prevent call backs
        flgLoading = True
                
        ' Delete tables for the current ID
        SQL1 = "DELETE from MainTasks WHERE ID = " & intLastViewedMainID
        ' The task's own row is deleted first, by its ID.
        ExecuteSQLCommand(SQL1)
        ' Sub-task rows point to their parent by MainID, so removing them by that key drops every
        ' sub-task of the deleted task.
        SQL1 = "DELETE FROM SubTasks WHERE MainID = " & intLastViewedMainID
        ExecuteSQLCommand(SQL1)
        ' Start/stop records are also keyed by MainID, so the task's timing history goes with it.
        SQL1 = "DELETE FROM SubStartStop WHERE MainID = " & intLastViewedMainID
        ExecuteSQLCommand(SQL1)

        ' Get last viewed task
        SQL1 = "SELECT * from MainTasks "
        ' Every remaining MainTasks row is selected, with no filter and no ordering, to pick the
        ' task that will replace the deleted one.
        cmd = New SqlCeCommand(SQL1, cn)
        dtr = cmd.ExecuteReader

        ' Save information found to global variables
        Try
            ' Each row read overwrites the ID and name, so the last row the reader returns becomes
            ' the current task; with rows of ID 3, 5 and 9 in that order, ID 9 is chosen. RTrim
            ' drops trailing blanks from the stored name.
            Do While (dtr.Read())
                intLastViewedMainID = dtr("ID")
                strLastViewedTask = RTrim(dtr("Name"))
            Loop
        Catch theError As SqlCeException
            ' Failure
            MsgBox("Database failure occured: " & theError.Message & " is invalid:" & SQL1)
        Catch ex As Exception
            ' Catch all
            MsgBox("The following Error occured: " & ex.Message & ":" & SQL1)
        End Try
        
        ' The reader is closed and the command disposed only after the loop finishes or its error
        ' is shown, so the connection is free for the UPDATE below.
        dtr.Close()
        cmd.Dispose()

        ' Save last viewed task to db
        SQL1 = "UPDATE MiscBB SET LastViewed = " & "'" & Replace(strLastViewedTask, "'", "''") & "'"
        ' Replace doubles each single quote so the name stays one SQL string literal; a name like
        ' Bob's job is written as 'Bob''s job'. The UPDATE has no WHERE clause, so it sets
        ' LastViewed on every MiscBB row.
        ExecuteSQLCommand(SQL1)

        ' The in-memory totals still hold the deleted task's time, so they are cleared before the
        ' new task is loaded.
        dblTotalSeconds = 0
        dblBillableSeconds = 0
        dblNonBillableSeconds = 0
        ' The sub-task second counters are indexed 1 to 8, one slot per sub-task button, and index
        ' 0 is not touched.
        For i = 1 To 8
            dblSubSeconds(i) = 0
        Next

        ' Show last viewed task
        FillTaskCombo()
        ' This must run after FillTaskCombo and after LastViewed has been saved, so that the task
        ' chosen in the read loop above is the one shown.
        GetLastViewedTask()
        ' Display time
        CalculateTotalSeccondsForButton()
        ' The button totals are recalculated first and the displayed times are refreshed from them
        ' after that.
        UpdateTimes()

        ' Let call backs
        flgLoading = False

    End Sub
    ''' <summary>
    ''' Each rate and text box uses the same pair of handlers: gaining focus calls Sip.Show and
    ''' losing focus calls Sip.Hide, so the Sip is up only while one of these boxes has focus.
    ''' </summary>
    Private Sub txtRate8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate8.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate8.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtRate7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate7.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate7.LostFocus
        Sip.Hide()
    End Sub


    Private Sub txtRate6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate6.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate6.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtRate5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate5.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate5.LostFocus
        Sip.Hide()
    End Sub


    Private Sub txtRate4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate4.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate4.LostFocus
        Sip.Hide()
    End Sub


    Private Sub txtRate3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate3.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate3.LostFocus
        Sip.Hide()
    End Sub


    Private Sub txtRate2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate2.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate2.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtRate1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate1.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtRate1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate1.LostFocus
        Sip.Hide()
    End Sub

    ''' <summary>
    ''' The txt1 to txt8 boxes follow the same Show-on-focus and Hide-on-leave pattern as the rate
    ''' boxes.
    ''' </summary>
    Private Sub txt1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1.LostFocus
        Sip.Hide()
    End Sub
    Private Sub txt2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt2.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt2.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txt3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt3.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt3.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txt4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt4.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt4.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txt5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt5.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt5.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txt6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt6.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt6.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txt7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt7.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt7.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txt8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt8.GotFocus
        Sip.Show()
    End Sub

    Private Sub txt8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt8.LostFocus
        Sip.Hide()
    End Sub

    ''' <summary>
    ''' The txtAddRate boxes use the same show and hide pair.
    ''' </summary>
    Private Sub txtAddRate1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate1.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate1.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtAddRate2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate2.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate2.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtAddRate3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate3.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate3.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtAddRate4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate4.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate4.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtAddRate5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate5.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate5.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtAddRate6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate6.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate6.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtAddRate7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate7.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate7.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtAddRate8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate8.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtAddRate8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddRate8.LostFocus
        Sip.Hide()
    End Sub

    ''' <summary>
    ''' The txtSubTextAdd boxes use the same show and hide pair.
    ''' </summary>
    Private Sub txtSubTextAdd1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd1.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd1.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtSubTextAdd2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd2.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd2.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtSubTextAdd3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd3.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd3.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtSubTextAdd4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd4.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd4.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtSubTextAdd5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd5.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd5.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtSubTextAdd6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd6.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd6.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtSubTextAdd7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd7.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd7.LostFocus
        Sip.Hide()
    End Sub

    Private Sub txtSubTextAdd8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd8.GotFocus
        Sip.Show()
    End Sub

    Private Sub txtSubTextAdd8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubTextAdd8.LostFocus
        Sip.Hide()
    End Sub


    ''' <summary>
    ''' Draws unit image intType into the shared objDisplayBitmap_TypeObject and puts that bitmap on
    ''' picUnit box intPic. It records intType for slot intBut in intButUnit and intButtonType.
    ''' Callers in this file pass the same number for intPic and intBut.
    ''' </summary>
    Private Sub GetTheTimeDispType(ByVal intPic As Integer, ByVal intType As Integer, _
                                   ByVal intBut As Integer)

        ' intButUnit is set before the Select, so a code outside 1 to 8 is still stored here, but
        ' no image is drawn and intButtonType is left unchanged.
        intButUnit(intBut) = intType

        ' The Graphics from the previous call is disposed before a new one is made over the same
        ' bitmap, so only one drawing surface is open at a time.
        If objDisplay_TypeObject IsNot Nothing Then objDisplay_TypeObject.Dispose()
        ' Each case draws its stored image at the top-left corner of the shared bitmap and stores
        ' the same code in intButtonType. For example, intType 3 draws PERSISTENT_BITMAP_TYPE3 and
        ' stores 3.
        Select Case intType
            Case 1
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE1, 0, 0)
                intButtonType(intBut) = 1

            Case 2
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE2, 0, 0)
                intButtonType(intBut) = 2

            Case 3
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE3, 0, 0)
                intButtonType(intBut) = 3

            Case 4
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE4, 0, 0)
                intButtonType(intBut) = 4

            Case 5
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE5, 0, 0)
                intButtonType(intBut) = 5

            Case 6
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE6, 0, 0)
                intButtonType(intBut) = 6

            Case 7
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE7, 0, 0)
                intButtonType(intBut) = 7

            Case 8
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE8, 0, 0)
                intButtonType(intBut) = 8

        End Select

        ' The target picture box gets the shared bitmap object itself, not a new bitmap; an intPic
        ' outside 1 to 8 leaves every box as it was.
        Select Case intPic
            Case 1
                picUnit1.Image = objDisplayBitmap_TypeObject

            Case 2
                picUnit2.Image = objDisplayBitmap_TypeObject

            Case 3
                picUnit3.Image = objDisplayBitmap_TypeObject

            Case 4
                picUnit4.Image = objDisplayBitmap_TypeObject

            Case 5
                picUnit5.Image = objDisplayBitmap_TypeObject

            Case 6
                picUnit6.Image = objDisplayBitmap_TypeObject

            Case 7
                picUnit7.Image = objDisplayBitmap_TypeObject

            Case 8
                picUnit8.Image = objDisplayBitmap_TypeObject

        End Select

    End Sub

    ''' <summary>
    ''' Moves picUnit slot intBut to the next unit type in the order 1, 2, 3 up to 8, and then back
    ''' to 1, and redraws it. A stored code outside 1 to 8, such as 0, matches no branch, so nothing
    ''' changes.
    ''' </summary>
    Private Sub ChangePicUnit(ByVal intBut)

        ' Each branch stores the next code and then passes it to GetTheTimeDispType, which stores
        ' it again and also updates intButUnit. The Exit Sub stops the following ElseIf tests from
        ' seeing the new value.
        If intButtonType(intBut) = 1 Then
            intButtonType(intBut) = 2
            GetTheTimeDispType(intBut, 2, intBut)
            Exit Sub
        ElseIf intButtonType(intBut) = 2 Then
            intButtonType(intBut) = 3
            GetTheTimeDispType(intBut, 3, intBut)
            Exit Sub
        ElseIf intButtonType(intBut) = 3 Then
            intButtonType(intBut) = 4
            GetTheTimeDispType(intBut, 4, intBut)
            Exit Sub
        ElseIf intButtonType(intBut) = 4 Then
            intButtonType(intBut) = 5
            GetTheTimeDispType(intBut, 5, intBut)
            Exit Sub
        ElseIf intButtonType(intBut) = 5 Then
            intButtonType(intBut) = 6
            GetTheTimeDispType(intBut, 6, intBut)
            Exit Sub
        ElseIf intButtonType(intBut) = 6 Then
            intButtonType(intBut) = 7
            GetTheTimeDispType(intBut, 7, intBut)
            Exit Sub
        ElseIf intButtonType(intBut) = 7 Then
            intButtonType(intBut) = 8
            GetTheTimeDispType(intBut, 8, intBut)
            Exit Sub
        ElseIf intButtonType(intBut) = 8 Then
            ' Type 8 wraps around to type 1, so eight clicks bring a box back to where it started.
            intButtonType(intBut) = 1
            GetTheTimeDispType(intBut, 1, intBut)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Works like ChangePicUnit for the picAddType row. It keeps its state in intButtonType2 and
    ''' redraws through GetTheTimeDispType2, which does not touch intButUnit.
    ''' </summary>
    Private Sub ChangePicUnit2(ByVal intBut)

        If intButtonType2(intBut) = 1 Then
            intButtonType2(intBut) = 2
            GetTheTimeDispType2(intBut, 2, intBut)
            Exit Sub
        ElseIf intButtonType2(intBut) = 2 Then
            intButtonType2(intBut) = 3
            GetTheTimeDispType2(intBut, 3, intBut)
            Exit Sub
        ElseIf intButtonType2(intBut) = 3 Then
            intButtonType2(intBut) = 4
            GetTheTimeDispType2(intBut, 4, intBut)
            Exit Sub
        ElseIf intButtonType2(intBut) = 4 Then
            intButtonType2(intBut) = 5
            GetTheTimeDispType2(intBut, 5, intBut)
            Exit Sub
        ElseIf intButtonType2(intBut) = 5 Then
            intButtonType2(intBut) = 6
            GetTheTimeDispType2(intBut, 6, intBut)
            Exit Sub
        ElseIf intButtonType2(intBut) = 6 Then
            intButtonType2(intBut) = 7
            GetTheTimeDispType2(intBut, 7, intBut)
            Exit Sub
        ElseIf intButtonType2(intBut) = 7 Then
            intButtonType2(intBut) = 8
            GetTheTimeDispType2(intBut, 8, intBut)
            Exit Sub
        ElseIf intButtonType2(intBut) = 8 Then
            intButtonType2(intBut) = 1
            GetTheTimeDispType2(intBut, 1, intBut)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Each picUnit box passes its own number, 1 to 8, as the slot to cycle, after the click sound.
    ''' </summary>
    Private Sub picUnit1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit1.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(1)

    End Sub
    Private Sub picUnit2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit2.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(2)

    End Sub

    Private Sub picUnit3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit3.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(3)

    End Sub

    Private Sub picUnit4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit4.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(4)

    End Sub

    Private Sub picUnit5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit5.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(5)

    End Sub

    Private Sub picUnit6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit6.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(6)

    End Sub

    Private Sub picUnit7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit7.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(7)

    End Sub

    Private Sub picUnit8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picUnit8.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit(8)

    End Sub

    ''' <summary>
    ''' Returns the unit-type code stored for slot intPic in intButtonType, which the two
    ''' ChangePicUnit routines and GetTheTimeDispType keep up to date.
    ''' </summary>
    Private Function GetDispType(ByVal intPic As Integer)

        GetDispType = intButtonType(intPic)

    End Function

    Private Function GetDispType2(ByVal intPic As Integer)

        GetDispType2 = 1

    End Function

    ''' <summary>
    ''' Each picAddType box cycles its own slot in intButtonType2, numbered 1 to 8 like the picUnit
    ''' boxes.
    ''' </summary>
    Private Sub picAddType1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType1.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(1)


    End Sub

    Private Sub picAddType2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType2.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(2)

    End Sub

    Private Sub picAddType3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType3.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(3)

    End Sub

    Private Sub picAddType4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType4.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(4)

    End Sub

    Private Sub picAddType5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType5.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(5)

    End Sub

    Private Sub picAddType6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType6.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(6)

    End Sub

    Private Sub picAddType7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType7.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(7)

    End Sub

    Private Sub picAddType8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAddType8.MouseDown

        ' Click sound
        PlaySound.ClickItem()
        ChangePicUnit2(8)

    End Sub

    ''' <summary>
    ''' Does the same drawing as GetTheTimeDispType, using the same Graphics and bitmap fields, but
    ''' records the code in intButtonType2 and targets the picAddType boxes.
    ''' </summary>
    Private Sub GetTheTimeDispType2(ByVal intPic As Integer, ByVal intType As Integer, _
                                   ByVal intBut As Integer)

        ' The disposal and redraw work the same way as in GetTheTimeDispType, with the same 1 to 8
        ' codes and images; a code outside that range draws nothing and leaves intButtonType2
        ' unchanged.
        If objDisplay_TypeObject IsNot Nothing Then objDisplay_TypeObject.Dispose()
        Select Case intType
            Case 1
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE1, 0, 0)
                intButtonType2(intBut) = 1

            Case 2
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE2, 0, 0)
                intButtonType2(intBut) = 2

            Case 3
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE3, 0, 0)
                intButtonType2(intBut) = 3

            Case 4
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE4, 0, 0)
                intButtonType2(intBut) = 4

            Case 5
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE5, 0, 0)
                intButtonType2(intBut) = 5

            Case 6
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE6, 0, 0)
                intButtonType2(intBut) = 6

            Case 7
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE7, 0, 0)
                intButtonType2(intBut) = 7

            Case 8
                objDisplay_TypeObject = Drawing.Graphics.FromImage(objDisplayBitmap_TypeObject)
                objDisplay_TypeObject.DrawImage(PERSISTENT_BITMAP_TYPE8, 0, 0)
                intButtonType2(intBut) = 8

        End Select

        ' The bitmap assigned here is the same object the picUnit routine assigns, and an intPic
        ' outside 1 to 8 leaves every box as it was.
        Select Case intPic
            Case 1
                picAddType1.Image = objDisplayBitmap_TypeObject

            Case 2
                picAddType2.Image = objDisplayBitmap_TypeObject

            Case 3
                picAddType3.Image = objDisplayBitmap_TypeObject

            Case 4
                picAddType4.Image = objDisplayBitmap_TypeObject

            Case 5
                picAddType5.Image = objDisplayBitmap_TypeObject

            Case 6
                picAddType6.Image = objDisplayBitmap_TypeObject

            Case 7
                picAddType7.Image = objDisplayBitmap_TypeObject

            Case 8
                picAddType8.Image = objDisplayBitmap_TypeObject

        End Select

    End Sub
    ''' <summary>
    ''' Opens the setup panel for the current task after redrawing its eight unit pictures from the
    ''' stored types.
    ''' </summary>
    Private Sub EditTask()

        ' The task name is copied before the panel opens, so the text as it stood before editing
        ' is kept in strTempTaskName.
        strTempTaskName = txtTaskName.Text

        fraSetup.Left = 0
        fraSetup.Top = 0

        ' Every slot from 1 to 8 is redrawn from intButtonType, so the pictures match the stored
        ' types even if they were changed elsewhere.
        For i = 1 To 8

            DisplayEditPics(i)

        Next
        ' The panel is placed at the origin before it is shown, and BringToFront puts it above the
        ' other controls in its container.
        fraSetup.Visible = True
        fraSetup.BringToFront()

    End Sub

    ''' <summary>
    ''' Redraws picUnit slot intBut from its intButtonType code into a new bitmap, so each box gets
    ''' its own image rather than the shared one the click handlers use.
    ''' </summary>
    Private Sub DisplayEditPics(ByVal intBut As Integer)

        Dim j As Drawing.Graphics = Nothing

        ' The new bitmap is 35 by 16 pixels, and each call makes a fresh one that is then handed
        ' to a picture box.
        Dim Bitmap2 As New Bitmap(35, 16)

        ' j is created only inside a matching case, so a code outside 1 to 8 leaves j as Nothing
        ' and the box gets a blank bitmap of the same size.
        Select Case intButtonType(intBut)
            Case 1
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE1, 0, 0)

            Case 2
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE2, 0, 0)

            Case 3
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE3, 0, 0)

            Case 4
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE4, 0, 0)

            Case 5
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE5, 0, 0)

            Case 6
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE6, 0, 0)

            Case 7
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE7, 0, 0)

            Case 8
                j = Drawing.Graphics.FromImage(Bitmap2)
                j.DrawImage(PERSISTENT_BITMAP_TYPE8, 0, 0)

        End Select
        ' The Graphics is disposed once drawing is done, and the bitmap it drew on stays usable.
        ' The Nothing check covers the case where no branch matched.
        If j IsNot Nothing Then j.Dispose()
        ' intBut picks both the stored type above and the picture box here, so slot 3's code is
        ' drawn into picUnit3.
        Select Case intBut

            Case 1
                picUnit1.Image = Bitmap2

            Case 2
                picUnit2.Image = Bitmap2

            Case 3
                picUnit3.Image = Bitmap2

            Case 4
                picUnit4.Image = Bitmap2

            Case 5
                picUnit5.Image = Bitmap2

            Case 6
                picUnit6.Image = Bitmap2

            Case 7
                picUnit7.Image = Bitmap2

            Case 8
                picUnit8.Image = Bitmap2

        End Select

    End Sub

#End Region

End Class
