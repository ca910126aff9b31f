' Builds the main form's shared state before the designer creates its controls: start-up flags and
' counters, fixed-size work arrays, a reusable set of pens, brushes and fonts, the executing
' assembly, and a SQL Server Compact connection object. Other members of the partial class read
' these fields. The assignments run before InitializeComponent, so every field already holds a
' value by the time the controls are built. Dispose only hands the disposing flag on to the base
' Form.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Runs the base Form constructor first, then fills fields in a fixed order, and only
    ''' afterwards builds the controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Fixed starting values for flags, counters and unit selectors. Nothing here reads the
        ' numeric values, and both edit unit selectors start at 1, not 0.
        flgFULL_VERSION_NO_REG_REQUIRED = True
        intSubtaskClicked = 0
        intOver1Accuracy_Weekly = 4119
        intOver2Accuracy_Daily = 589
        intOver3Accuracy_Monthly = 13758
        flgHandangoTrial = False
        ' A Visual Basic array bound is the upper index, not the length. New Double(8) {} gives
        ' nine elements, indexed 0 to 8. So dblSeconds, dblButtonAmount, dblSubSeconds,
        ' intButtonBillable and intButton_On_Flag hold nine entries, while dbltxtRate,
        ' intButtonType, intButtonType2 and intButUnit hold ten.
        dblSeconds = New Double(8) {}
        intEditStartTimeUnit = 1
        intEditTimeSpanUnit = 1
        ' Every screen-initialised flag starts False, so no screen's setup counts as done when the
        ' form is first built.
        flgCONTROL_OVERVIEWS_SCREEN_INITIALISED = False
        flgCONTROL_ADDTASK_SCREEN_INITIALISED = False
        flgCONTROL_EDITTASK_SCREEN_INITIALISED = False
        flgCONTROL_CHARTS_SCREEN_INITIALISED = False
        flgCONTROL_GRAPHS_SCREEN_INITIALISED = False
        flgCONTROL_REPORTS_SCREEN_INITIALISED = False
        flgCONTROL_CALCULATOR_SCREEN_INITIALISED = False
        flgCONTROL_CALENDAR_SCREEN_INITIALISED = False
        flgCONTROL_REGISTER_SCREEN_INITIALISED = False
        dbltxtRate = New Double(9) {}
        ' strLine holds 13 strings, indexed 0 to 12.
        strLine = New String(12) {}
        ' The bound of 31 gives 32 entries, so indices 1 to 31 all exist alongside index 0.
        aDayWidth = New Integer(31) {}
        ' Two-dimensional bounds also count from zero: (6, 7) gives 7 rows of 8 columns, and
        ' aDateArray gets 43 entries, indexed 0 to 42.
        aMonthDays = New String(6, 7) {}
        aDateArray = New String(42) {}
        dblButtonAmount = New Double(8) {}
        ' PiePV is 9 rows by 4 columns, and PV is 251 rows by 3 columns.
        PiePV = New String(8, 3) {}
        PV = New String(250, 2) {}
        ' Holds exactly three points, indexed 0 to 2.
        ChartSlicePoints = New System.Drawing.Point(2) {}
        intButtonType = New Integer(9) {}
        intButtonType2 = New Integer(9) {}
        ' Pens and brushes are made once here and kept on the form, not created again for each
        ' drawing pass.
        LightGrayPen = New System.Drawing.Pen(System.Drawing.Color.LightGray)
        BlackPen = New System.Drawing.Pen(System.Drawing.Color.Black)
        RedPen = New System.Drawing.Pen(System.Drawing.Color.Red)
        BluePen = New System.Drawing.Pen(System.Drawing.Color.Blue)
        LightGreenPen = New System.Drawing.Pen(System.Drawing.Color.LightGreen)
        GreenPen = New System.Drawing.Pen(System.Drawing.Color.Green)
        DarkGreenPen = New System.Drawing.Pen(System.Drawing.Color.DarkGreen)
        BrownPen = New System.Drawing.Pen(System.Drawing.Color.Brown)
        LightBluePen = New System.Drawing.Pen(System.Drawing.Color.LightSteelBlue)
        WhitePen = New System.Drawing.Pen(System.Drawing.Color.White)
        ' These four pens start black but are separate objects, so changing one pen's Color leaves
        ' the others as they are.
        GraphPenDark = New System.Drawing.Pen(System.Drawing.Color.Black)
        GraphPenMedium = New System.Drawing.Pen(System.Drawing.Color.Black)
        GraphPenLight = New System.Drawing.Pen(System.Drawing.Color.Black)
        CategoryPen = New System.Drawing.Pen(System.Drawing.Color.Black)
        ' Color.FromArgb with three arguments sets alpha to 255, so this custom blue is fully
        ' opaque. StatementBlueBrush uses the same red, green and blue values.
        StatementBluePen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(0, 0, 198))
        GraphPenDarkGray = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
        GraphPenGray = New System.Drawing.Pen(System.Drawing.Color.Gray)
        YellowPen = New System.Drawing.Pen(System.Drawing.Color.Yellow)
        ReportPen = New System.Drawing.Pen(System.Drawing.Color.Black)
        ReportBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        CategoryBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        GraphBrushDark = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        GraphBrushMedium = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        GraphBrushLight = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        LightGrayBrush = New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)
        GreyBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Gray)
        LightGreyBrush = New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)
        GreyPen = New System.Drawing.Pen(System.Drawing.Color.Gray)
        LightGreyPen = New System.Drawing.Pen(System.Drawing.Color.LightGray)
        VariableBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        WhiteBrush = New System.Drawing.SolidBrush(System.Drawing.Color.White)
        BlueBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        RedBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        BlackBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        BrownBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Brown)
        ' The statement green and yellow brushes are opaque custom colours, built the same way as
        ' the statement blue.
        StatementGreenBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(115, 255, 115))
        StatementYellowBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(255, 255, 115))
        StatementBlueBrush = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(0, 0, 198))
        DarkRedBrush = New System.Drawing.SolidBrush(System.Drawing.Color.DarkRed)
        DarkGreenBrush = New System.Drawing.SolidBrush(System.Drawing.Color.DarkGreen)
        GreenBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Green)
        GeneralBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        ' Tahoma fonts from 6 to 16 points. Regular, bold and bold-underline styles are combined
        ' with Or.
        GeneralFont6 = New System.Drawing.Font("Tahoma", 6.0F, System.Drawing.FontStyle.Regular)
        GeneralFont7 = New System.Drawing.Font("Tahoma", 7.0F, System.Drawing.FontStyle.Regular)
        GeneralFontBold7 = New System.Drawing.Font("Tahoma", 7.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBoldUnderline7 = New System.Drawing.Font("Tahoma", 7.0F, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        GeneralFont8 = New System.Drawing.Font("Tahoma", 8.0F, System.Drawing.FontStyle.Regular)
        HelpFont = New System.Drawing.Font("Tahoma", 7.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold8 = New System.Drawing.Font("Tahoma", 8.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBoldUnderline8 = New System.Drawing.Font("Tahoma", 8.0F, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        GeneralFontBold9 = New System.Drawing.Font("Tahoma", 9.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold10 = New System.Drawing.Font("Tahoma", 10.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold11 = New System.Drawing.Font("Tahoma", 11.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold12 = New System.Drawing.Font("Tahoma", 12.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold13 = New System.Drawing.Font("Tahoma", 13.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold14 = New System.Drawing.Font("Tahoma", 14.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold15 = New System.Drawing.Font("Tahoma", 15.0F, System.Drawing.FontStyle.Bold)
        GeneralFontBold16 = New System.Drawing.Font("Tahoma", 16.0F, System.Drawing.FontStyle.Bold)
        ' Holds 12 rows of 3 strings.
        strOverViewOutputLines = New String(11, 2) {}
        dblSubSeconds = New Double(8) {}
        intButtonBillable = New Integer(8) {}
        intButton_On_Flag = New Integer(8) {}
        intButUnit = New Integer(9) {}
        ' Keeps a reference to the assembly that contains this form's code.
        ASM_GENERAL = System.Reflection.Assembly.GetExecutingAssembly()
        ' Only the connection object is created here. Constructing a SqlCeConnection does not open
        ' it, so the database file is not touched until some caller opens the connection.
        cn = New System.Data.SqlServerCe.SqlCeConnection("data source =\my documents\BBuddyV4.sdf ; SSCE:Database Password=YOUR_DB_PASSWORD")

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Passes the disposing flag to the base Form, which disposes the form's components.
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
