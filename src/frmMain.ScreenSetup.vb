' Builds the picture boxes for the graph, chart, register and calculator screens at runtime,
' adding each to its frame and filling it from GIF images embedded in the assembly as manifest
' resources. For the graph and the three charts, the loaded image is kept in a PERSISTENT_BITMAP
' field and copied onto a separate display bitmap through a Graphics object that is also kept in a
' field, so later drawing can go onto the display copy while the loaded image stays untouched.
' Every load reuses STREAM_GENERAL and ASM_GENERAL, so ASM_GENERAL must be set before any of these
' subs run. The report setup creates no control and loads no resource, so PERSISTENT_BITMAP_Report
' must already hold an image when it is called.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "FORM INITS"

#Region "SERVICE: I N I T I A L I Z A T I O N"

#End Region

#Region "SERVICE: SET UP SCREEN"

    Private Sub SETUP_GRAPHS_SCREEN_CONTROLS()
        Me.picGraph = New System.Windows.Forms.PictureBox
        Me.fraGraph.Controls.Add(Me.picGraph)

        ' The graph box starts at y 47, just below the 12-pixel title strip placed at y 35 (35 +
        ' 12 = 47).
        Me.picGraph.Location = New System.Drawing.Point(0, 47)
        Me.picGraph.Size = New System.Drawing.Size(240, 221)

        Me.picGraphTitle = New System.Windows.Forms.PictureBox
        Me.fraGraph.Controls.Add(Me.picGraphTitle)

        Me.picGraphTitle.Location = New System.Drawing.Point(0, 35)
        Me.picGraphTitle.Size = New System.Drawing.Size(240, 12)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Graph.gif") ' READ FROM STREAM INTO PICTURE
        PERSISTENT_BITMAP_Graph = New Bitmap(STREAM_GENERAL) ' CONVERT PICTURE STREAM TO BITMAP FOR CLASS ACCESS.

        ' The display bitmap is 12 rows taller than picGraph (233 against 221), so its bottom rows
        ' lie outside the box.
        objDisplayBitmap_GraphObject = New Bitmap(240, 233) 'NEW BITMAP AND DISPLAY OBJECTS
        objDisplay_GraphObject = Graphics.FromImage(objDisplayBitmap_GraphObject)

        ' The image is drawn at its own size from the top-left corner, so a larger image is cut to
        ' 240 by 233 and a smaller one leaves the remaining area unpainted.
        objDisplay_GraphObject.DrawImage(PERSISTENT_BITMAP_Graph, 0, 0)
        Me.picGraph.Image = objDisplayBitmap_GraphObject

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.GraphTitle.gif") 'READ FROM STREAM INTO PICTURE BOX
        Me.picGraphTitle.Image = New Bitmap(STREAM_GENERAL)

        ' The title is raised above the other controls in fraGraph so that it stays visible
        ' wherever they overlap it.
        Me.picGraphTitle.BringToFront()
    End Sub

    Private Sub SETUP_CHARTS_SCREEN_CONTROLS()
        Me.picChart = New System.Windows.Forms.PictureBox
        Me.picChart2 = New System.Windows.Forms.PictureBox
        Me.picChart3 = New System.Windows.Forms.PictureBox

        Me.fraChart.Controls.Add(Me.picChart)
        Me.fraChart2.Controls.Add(Me.picChart2)
        Me.fraChart3.Controls.Add(Me.picChart3)

        Me.picChart.Location = New System.Drawing.Point(0, 35)
        Me.picChart.Size = New System.Drawing.Size(240, 233)

        Me.picChart2.Location = New System.Drawing.Point(0, 35)
        ' picChart2 and picChart3 are 235 pixels high, while their display bitmaps are only 233,
        ' which leaves 2 rows below each image uncovered.
        Me.picChart2.Size = New System.Drawing.Size(240, 235)

        Me.picChart3.Location = New System.Drawing.Point(0, 35)
        Me.picChart3.Size = New System.Drawing.Size(240, 235)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Chart.gif") ' READ FROM STREAM INTO PICTURE
        PERSISTENT_BITMAP_Chart = New Bitmap(STREAM_GENERAL) ' CONVERT PICTURE STREAM TO BITMAP FOR CLASS ACCESS.

        objDisplayBitmap_ChartObject = New Bitmap(240, 233) 'NEW BITMAP AND DISPLAY OBJECTS
        objDisplay_ChartObject = Graphics.FromImage(objDisplayBitmap_ChartObject)

        objDisplay_ChartObject.DrawImage(PERSISTENT_BITMAP_Chart, 0, 0)
        Me.picChart.Image = objDisplayBitmap_ChartObject

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Chart2.gif") ' READ FROM STREAM INTO PICTURE
        PERSISTENT_BITMAP_Chart2 = New Bitmap(STREAM_GENERAL) ' CONVERT PICTURE STREAM TO BITMAP FOR CLASS ACCESS.

        objDisplayBitmap_Chart2Object = New Bitmap(240, 233)
        objDisplay_Chart2Object = Graphics.FromImage(objDisplayBitmap_Chart2Object)

        objDisplay_Chart2Object.DrawImage(PERSISTENT_BITMAP_Chart2, 0, 0)
        Me.picChart2.Image = objDisplayBitmap_Chart2Object

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Chart3.gif") ' READ FROM STREAM INTO PICTURE
        PERSISTENT_BITMAP_Chart3 = New Bitmap(STREAM_GENERAL) ' CONVERT PICTURE STREAM TO BITMAP FOR CLASS ACCESS.

        objDisplayBitmap_Chart3Object = New Bitmap(240, 233)
        objDisplay_Chart3Object = Graphics.FromImage(objDisplayBitmap_Chart3Object)

        objDisplay_Chart3Object.DrawImage(PERSISTENT_BITMAP_Chart3, 0, 0)
        Me.picChart3.Image = objDisplayBitmap_Chart3Object

        ' Each chart box is raised only within its own frame, because each one was added to a
        ' different frame.
        Me.picChart.BringToFront()
        Me.picChart2.BringToFront()
        Me.picChart3.BringToFront()
    End Sub

    Private Sub SETUP_REPORTS_SCREEN_CONTROLS()
        ' No picture box is given this bitmap here; the report display surface is only prepared
        ' for later drawing.
        objDisplayBitmap_ReportObject = New Bitmap(238, 232)
        objDisplay_ReportObject = Graphics.FromImage(objDisplayBitmap_ReportObject)

        objDisplay_ReportObject.DrawImage(PERSISTENT_BITMAP_Report, 0, 0)
    End Sub

    Private Sub SETUP_REGISTER_SCREEN_CONTROLS()
        Me.picRegisterScreen = New System.Windows.Forms.PictureBox

        Me.fraRegister.Controls.Add(Me.picRegisterScreen)
        Me.picRegisterScreen.Size = New System.Drawing.Size(240, 268)

        STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.RegisterScreen2.gif") ' READ FROM STREAM INTO PICTURE
        Dim objBitmap As Bitmap = New Bitmap(STREAM_GENERAL) ' CONVERT PICTURE STREAM TO BITMAP FOR CLASS ACCESS.
        Dim objGraphics As Graphics = Graphics.FromImage(objBitmap)
        ' The Graphics object is disposed without drawing anything, so the register image is shown
        ' exactly as it was loaded.
        objGraphics.Dispose()

        Me.picRegisterScreen.Image = objBitmap
    End Sub

    Private Sub SETUP_CALCULATOR_SCREEN_CONTROLS()
        Me.picCalc = New System.Windows.Forms.PictureBox

        Me.fraCalculatorInput.Controls.Add(Me.picCalc)

        Me.picCalc.Size = New System.Drawing.Size(92, 134)

        ' With 2 decimals and a leading digit, "0" is formatted as a zero, the culture's decimal
        ' separator and two zeros, for example "0.00" or "0,00".
        Me.txtPayment.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)
        Me.lblAmount.Text = FormatNumber("0", 2, TriState.True, TriState.False, TriState.False)

        ' The second character is therefore the current decimal separator: "." selects Calc2 and
        ' "," selects Calc22, and any other separator leaves picCalc without an image.
        If Mid(Me.txtPayment.Text, 2, 1) = "." Then
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Calc2.gif")
            Me.picCalc.Image = New Bitmap(STREAM_GENERAL)
        End If

        If Mid(Me.txtPayment.Text, 2, 1) = "," Then
            STREAM_GENERAL = ASM_GENERAL.GetManifestResourceStream("BillableBuddy.Calc22.gif")
            Me.picCalc.Image = New Bitmap(STREAM_GENERAL)
        End If
    End Sub

#End Region

#End Region

End Class
