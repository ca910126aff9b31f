#Region " Imports "

Imports System
Imports System.IO
Imports System.Math
Imports System.Drawing
Imports System.Reflection
Imports System.Data.SqlServerCe
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Controls "

    Friend WithEvents picDisp_txtRate4 As System.Windows.Forms.PictureBox
    Friend WithEvents picAddType8 As System.Windows.Forms.PictureBox
    Friend WithEvents picAddType6 As System.Windows.Forms.PictureBox
    Friend WithEvents picAddType5 As System.Windows.Forms.PictureBox
    Friend WithEvents picAddType4 As System.Windows.Forms.PictureBox
    Friend WithEvents picAddType3 As System.Windows.Forms.PictureBox
    Friend WithEvents picAddType2 As System.Windows.Forms.PictureBox
    Friend WithEvents picAddType1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkAdd8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdd7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdd6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdd5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdd4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdd3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdd2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAdd1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtAddRate8 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddRate7 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddRate6 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddRate5 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddRate4 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddRate3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddRate2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddRate1 As System.Windows.Forms.TextBox
    Friend WithEvents txtHoursInDayAdd As System.Windows.Forms.TextBox
    Friend WithEvents txtNameAdd As System.Windows.Forms.TextBox
    Friend WithEvents fraChart3 As System.Windows.Forms.Panel
    Friend WithEvents picChart3 As System.Windows.Forms.PictureBox
    Friend WithEvents picToolbar5 As System.Windows.Forms.PictureBox
    Friend WithEvents fraGraph As System.Windows.Forms.Panel
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents picToolbar6 As System.Windows.Forms.PictureBox
    Friend WithEvents picGraphTitle As System.Windows.Forms.PictureBox
    Friend WithEvents fraCalculatorInput As System.Windows.Forms.Panel
    Friend WithEvents picCalc As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtRate1 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtRate2 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtRate3 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtRate5 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtRate6 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtRate7 As System.Windows.Forms.PictureBox
    Friend WithEvents fraReadout As System.Windows.Forms.Panel
    Friend WithEvents picDisp_txtRate8 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate1 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate2 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate3 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate4 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate5 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate6 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate7 As System.Windows.Forms.PictureBox
    Friend WithEvents picDisp_txtAddRate8 As System.Windows.Forms.PictureBox
    Friend WithEvents fraHelpDisplay As System.Windows.Forms.Panel
    Friend WithEvents lstHelp As System.Windows.Forms.ListBox
    Friend WithEvents picHelpClose As System.Windows.Forms.PictureBox
    Friend WithEvents picHelpTitle As System.Windows.Forms.PictureBox
    Friend WithEvents fraProgressBar As System.Windows.Forms.Panel
    Friend WithEvents picProgressBar As System.Windows.Forms.PictureBox
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents fraReport As System.Windows.Forms.Panel
    Friend WithEvents picReport As System.Windows.Forms.PictureBox
    Friend WithEvents picToolbar9 As System.Windows.Forms.PictureBox
    Friend WithEvents TimerYear As System.Windows.Forms.Timer
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents fraSelectDate As System.Windows.Forms.Panel
    Friend WithEvents picMain As System.Windows.Forms.PictureBox
    Friend WithEvents txtCalendarDate As System.Windows.Forms.TextBox
    Friend WithEvents picCal As System.Windows.Forms.PictureBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cmbTask As System.Windows.Forms.ComboBox
    Friend WithEvents picReportResults As System.Windows.Forms.PictureBox
    Friend WithEvents fraEdit As System.Windows.Forms.Panel
    Friend WithEvents picOver2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtPayment2 As System.Windows.Forms.TextBox
    Friend WithEvents picOver3 As System.Windows.Forms.PictureBox
    Friend WithEvents picEditMode As System.Windows.Forms.PictureBox
    Friend WithEvents lblSelectedTask As System.Windows.Forms.Label
    Friend WithEvents picEditModeDisplayBar As System.Windows.Forms.PictureBox
    Friend WithEvents mnuOtherTitles As System.Windows.Forms.MenuItem
    Friend WithEvents fraAddNew As System.Windows.Forms.Panel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents txtPayment As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem

#End Region

#Region " Declarations "

#Region " Various Conditional Compilation Arguments "

    'FLAGS:

    Private flgFULL_VERSION_NO_REG_REQUIRED As Boolean
    'Set this to TRUE to make the program bypass the registration routines and any special catering for the non-full version.

    'Conditional Compilation Constants

    'FULL_VERSION_NO_REG_REQUIRED: To be used by handango version.
    'NOTE: This is conditionally removed as set in project properties.

    'NO_TRIAL_EVALUATION_MODE: To be used if version must totally expire at a certain date.

#End Region

#Region " Overview and Edit Mode Variables "

    ''' <summary>
    ''' Fields declared with Dim at class level are Private to frmMain. They are visible in all of
    ''' its partial files but not to other classes. The Public pens, brushes, fonts, API
    ''' declarations and cn are the exceptions.
    ''' </summary>
    Dim intSubtaskClicked As Integer
    Dim flgProcessingExistingOverviewClick As Boolean
    Dim intOver1Accuracy_Weekly As Integer
    Dim intOver2Accuracy_Daily As Integer
    Dim intOver3Accuracy_Monthly As Integer
    Dim flgInvalidRegionalSettings As Boolean
    Dim flgHandangoTrial As Boolean
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until a ReDim sizes it, and reading an element
    ''' before then throws NullReferenceException. The same holds for every unbounded array in this
    ''' class.
    ''' </summary>
    Dim dblSeconds() As Double
    Dim dblStartOfSelectedSubTask As Double
    Dim dblEndOfSelectedSubTask As Double
    Dim flgRecordToEditExists As Boolean
    Dim intEditRecordToChangeID As Integer
    Dim strEditModeSubtaskName As String
    Dim dblEditBillRate As Double
    Dim intEditStartTimeUnit As Integer
    Dim intEditTimeSpanUnit As Integer
    Dim flgOverideOverviewDate As Boolean

#End Region

#Region " Control Initialisation Flags "

    'Control initialisation status holders.
    'This stops the program from running initialisation code on the controls and forms if that particular menu/screen is not used.

    Dim flgCONTROL_OVERVIEWS_SCREEN_INITIALISED As Boolean
    ''' <summary>
    ''' Boolean fields start False, so every screen counts as not yet initialised when the form is
    ''' created.
    ''' </summary>
    Dim flgCONTROL_ADDTASK_SCREEN_INITIALISED As Boolean
    Dim flgCONTROL_EDITTASK_SCREEN_INITIALISED As Boolean
    Dim flgCONTROL_CHARTS_SCREEN_INITIALISED As Boolean
    Dim flgCONTROL_GRAPHS_SCREEN_INITIALISED As Boolean
    Dim flgCONTROL_REPORTS_SCREEN_INITIALISED As Boolean
    Dim flgCONTROL_CALCULATOR_SCREEN_INITIALISED As Boolean
    Dim flgCONTROL_CALENDAR_SCREEN_INITIALISED As Boolean
    Dim flgCONTROL_REGISTER_SCREEN_INITIALISED As Boolean

#End Region

#Region " Calculator Declarations "

    Dim dbltxtRate() As Double, strLine() As String

    Dim intReportPosition As Integer

    Dim strMonthName As String

    Dim prevX As Integer, prevY As Integer
    Dim aDayWidth() As Integer
    ''' <summary>
    ''' ii is form-level like i, so nested use across methods shares one value.
    ''' </summary>
    Dim ii As Integer
    Dim ButtonDirection As Integer
    ''' <summary>
    ''' Two-dimensional: ReDim Preserve can resize only its last dimension.
    ''' </summary>
    Dim aMonthDays(,) As String
    Dim aDateArray() As String
    Dim stDate As Date
    ''' <summary>
    ''' Each As clause covers the names back to the previous one: the first four are Integer, and
    ''' tmpDate is a Date starting at Date.MinValue.
    ''' </summary>
    Dim mmonth As Integer, nMonthDays As Integer, nFirstDay As Integer, nArrayElCnt As Integer, tmpDate As Date
    Dim flgUserClickedNewDate As Boolean

    Dim ntxtWidth As Integer

    ''' <summary>
    ''' A Graphics made with Graphics.FromImage keeps drawing on the bitmap it was made from. If the
    ''' bitmap is replaced, its Graphics must be remade from the new one, and disposed before the
    ''' bitmap it draws on. The same pairing holds for every Bitmap and Graphics field in this
    ''' class.
    ''' </summary>
    Dim objDisplay_Calendar As Graphics
    Dim objDisplayBitmap_Calendar As Bitmap

    Dim xCell As Integer, yCell As Integer
    Dim iDay As Integer

    ''' <summary>
    ''' These start at Date.MinValue, so every real date compares as later than them until they are
    ''' set.
    ''' </summary>
    Dim datStartToday As Date, datStartTomorrow As Date
    Dim datStartThisMonth As Date, datStartNextMonth As Date

    Dim intLastIPB As Integer
    Dim flgBusy As Boolean


    Dim intCounterF As Integer
#End Region

#Region " Screen Objects "

#Region " Progress Bar "

    Dim objProgressBarBitmap As Bitmap
    Dim objProgressBar As Graphics

#End Region

#Region " Tick and Edit mode declarations "

    Dim objDisplayBitmap_Tick As Bitmap
    Dim objDisplay_Tick As Graphics

    Dim objDisplayBitmap_EditMode As Bitmap
    Dim objDisplay_EditMode As Graphics

    Dim objDisplayBitmap_ReportResults As Bitmap
    Dim objDisplay_ReportResults As Graphics

#End Region

#Region " Calculator "

    Dim objDisplayBitmap_picDISP_txtRate1 As Bitmap
    Dim objDisplay_picDISP_txtRate1 As Graphics
    Dim objDisplayBitmap_picDISP_txtRate2 As Bitmap
    Dim objDisplay_picDISP_txtRate2 As Graphics
    Dim objDisplayBitmap_picDISP_txtRate3 As Bitmap
    Dim objDisplay_picDISP_txtRate3 As Graphics
    Dim objDisplayBitmap_picDISP_txtRate4 As Bitmap
    Dim objDisplay_picDISP_txtRate4 As Graphics
    Dim objDisplayBitmap_picDISP_txtRate5 As Bitmap
    Dim objDisplay_picDISP_txtRate5 As Graphics
    Dim objDisplayBitmap_picDISP_txtRate6 As Bitmap
    Dim objDisplay_picDISP_txtRate6 As Graphics
    Dim objDisplayBitmap_picDISP_txtRate7 As Bitmap
    Dim objDisplay_picDISP_txtRate7 As Graphics
    Dim objDisplayBitmap_picDISP_txtRate8 As Bitmap
    Dim objDisplay_picDISP_txtRate8 As Graphics

    Dim objDisplayBitmap_picDISP_txtAddRate1 As Bitmap
    Dim objDisplay_picDISP_txtAddRate1 As Graphics
    Dim objDisplayBitmap_picDISP_txtAddRate2 As Bitmap
    Dim objDisplay_picDISP_txtAddRate2 As Graphics
    Dim objDisplayBitmap_picDISP_txtAddRate3 As Bitmap
    Dim objDisplay_picDISP_txtAddRate3 As Graphics
    Dim objDisplayBitmap_picDISP_txtAddRate4 As Bitmap
    Dim objDisplay_picDISP_txtAddRate4 As Graphics
    Dim objDisplayBitmap_picDISP_txtAddRate5 As Bitmap
    Dim objDisplay_picDISP_txtAddRate5 As Graphics
    Dim objDisplayBitmap_picDISP_txtAddRate6 As Bitmap
    Dim objDisplay_picDISP_txtAddRate6 As Graphics
    Dim objDisplayBitmap_picDISP_txtAddRate7 As Bitmap
    Dim objDisplay_picDISP_txtAddRate7 As Graphics
    Dim objDisplayBitmap_picDISP_txtAddRate8 As Bitmap
    Dim objDisplay_picDISP_txtAddRate8 As Graphics

#End Region

#End Region

#Region " Calculator Function Declarations "

    Dim strCalling_Type As String

    ''' <summary>
    ''' Both start as Nothing. VB's = and &amp; treat Nothing as an empty string, but String members
    ''' such as Length throw on it.
    ''' </summary>
    Dim strThisValue As String
    Dim strLastValue As String

    ''' <summary>
    ''' An unset stroperator matches a Case "" branch, because VB compares Nothing as equal to an
    ''' empty string.
    ''' </summary>
    Dim stroperator As String
    Dim decimal_point As Boolean

    Dim flgEqualsWasLastButtonPressed As Boolean

#End Region

#Region " Graphs variables "

    Dim intBarWeeks As Integer
    Dim dblTotalForSpan As Double

    Dim sD As String
    Dim sM As String
    Dim sY As String

    Dim intGraphYModCounter As Integer
    Dim iY0I As Integer
    Dim flgFirstBar As Boolean
    Dim strMoneyScale As String
    Dim iMS As Integer
    Dim iLBX As Integer
    Dim intMod4Graph As Integer
    Dim iLBY As Integer
    ''' <summary>
    ''' dBV is an Integer, so a Double stored into it is rounded to a whole number, with halves
    ''' going to the even neighbour: 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Dim dBV As Integer
    Dim iSG As Integer
    Dim dVM As Double
    Dim dblYRange As Double
    Dim dPT As Double
    Dim dblProg As Double
    Dim iG As Integer
    Dim iSC As Integer, intScaleY As Integer
    Dim iBC As Integer
    Dim iNOM As Integer
    Dim intPlot As Integer, intBarMonths As Integer, sEOSM As String
    Dim sMS As String, sME As String
    Dim dDB4MS As String
    ''' <summary>
    ''' Both are Integer, so fractional values assigned to them round the same way: 6.5 becomes 6
    ''' and 7.5 becomes 8.
    ''' </summary>
    Dim dMinV2P As Integer, dMaxV2P As Integer

#End Region

#Region " Registration Variables "

    Dim strDateInstalled As String
    Dim strSerialNo As String
    Dim flgBBIsRegistered As Boolean
    Dim DaysUnreg As Integer
    Dim flgDisableBBAsTrialExpired As Boolean

#End Region

#Region " Input Type Changes "

    Dim strIsRegistered As String
    Dim flgEuropeanAmountFormat As Boolean

#End Region

#Region " Pie chart "

    Dim intButtonWasOn As Integer
    Dim intCounterA As Integer
    Dim dblButtonAmount() As Double
    Dim iPCY As Integer, iPCY2 As Integer
    Dim iPRY As Integer
    Dim iPCX As Integer
    Dim iPRX As Integer
    Dim intPieX As Integer, intPieY As Integer
    ''' <summary>
    ''' dPSF is the only Double on this line. The rest are Integer, so results stored into them are
    ''' rounded to whole numbers.
    ''' </summary>
    Dim dPSF As Double, iPRP As Integer, i4 As Integer, intB As Integer, i9 As Integer
    Dim dblThisCatTotal As Double
    Dim strLastLine As String
    Dim dblOTotal As Double
    ''' <summary>
    ''' PiePV is two-dimensional, so ReDim Preserve can resize only its second dimension. colM is a
    ''' Color structure, so it is Color.Empty until assigned, never Nothing.
    ''' </summary>
    Dim PiePV(,) As String, colM As Color, RGB_RED As Integer
    Dim RGB_GREEN As Integer, RGB_BLUE As Integer

#End Region

#Region " Category Pie Variables "

    ''' <summary>
    ''' PV is two-dimensional, with the same ReDim Preserve limit.
    ''' </summary>
    Dim PV(,) As String, intcounterdispPos As Integer, F12 As Boolean, i6 As Integer
    ''' <summary>
    ''' dblTemp is a Double and colS holds text, not a Color; the other names are Integer.
    ''' </summary>
    Dim iLPX As Integer, iLPY As Integer, dblTemp As Double, colS As String
    Dim RGB_R As Integer, RGB_G As Integer, RGB_B As Integer

#End Region

#Region " Main Chart Declarations "

    'Generic arrays
    Dim ChartSlicePoints() As Point

    'Generic trig functions variables
    Dim ChartRadAngle As Double
    ''' <summary>
    ''' Math.Sin and Math.Cos take radians and return values from -1 to 1. RADConv below is 0.01745
    ''' per degree, slightly under pi/180 (0.0174533). So 90 degrees becomes 1.5705 radians instead
    ''' of 1.5708, and 360 degrees falls about 0.0012 radians short of a full turn.
    ''' </summary>
    Dim ChartSinResult As Double
    Dim ChartCosResult As Double

    'Generic value for conversion for DEGREES to RADIANS or VICE VERSA
    Const RADConv As Double = 0.01745

    ''' <summary>
    ''' The trailing As Integer applies to every name in the list, so all four previous chart
    ''' coordinates are Integer and start at 0.
    ''' </summary>
    Dim PreviousChartX1, PreviousChartY1, PreviousChartX2, PreviousChartY2 As Integer
    ''' <summary>
    ''' These four are Integer too, for the same reason, and also start at 0.
    ''' </summary>
    Dim ThisChartX1, ThisChartY1, ThisChartX2, ThisChartY2 As Integer

    Dim ChartBitmap1 As Bitmap

    Dim objDrawChartExpense As Graphics

    Dim ChartBitmap1Display As Bitmap

    Dim objDrawChartExpenseDisplay As Graphics

#End Region

#Region " ToolBar "

    'ToolBar Variables

    Dim datTimeNow As Date
    ''' <summary>
    ''' Date fields start at Date.MinValue, not at the current time. Subtracting datTimeBefore from
    ''' the clock before it is first set gives a span of about two thousand years, some 63 billion
    ''' seconds.
    ''' </summary>
    Dim datTimeBefore As Date

    Dim dblSecondsDifference As Double

    Dim intButtonType() As Integer
    Dim intButtonType2() As Integer

    ''' <summary>
    ''' Each label string has its own As String. All eighteen are Nothing until set, and &amp; joins
    ''' a Nothing one as an empty string.
    ''' </summary>
    Dim lblB01Time As String, lblBut01Dollars As String, lblB02Time As String, lblBut02Dollars As String, lblB03Time As String, lblBut03Dollars As String, lblB04Time As String, lblBut04Dollars As String, lblB05Time As String, lblBut05Dollars As String, lblB06Time As String, lblBut06Dollars As String, lblB07Time As String, lblBut07Dollars As String, lblB08Time As String, lblBut08Dollars As String, lblBillableSeconds As String, lblEarned As String

#End Region

#Region " General stuff "

    'Pen Declarations
    'DONT declare with new yet, as that would create multiple different instances of the object.
    'Only create one instance of each pen or brush bitmap object at declaration, then set the colour or styles etc. in the form load routine.

    Public LightGrayPen, BlackPen, RedPen, BluePen, LightGreenPen, GreenPen, DarkGreenPen, BrownPen, LightBluePen, WhitePen, GraphPenDark, GraphPenMedium, GraphPenLight, CategoryPen, StatementBluePen, GraphPenDarkGray, GraphPenGray, YellowPen, ReportPen As Pen

    'Brush Declarations
    'DONT declare with new yet, as that would create multiple different instances of the object.
    'Only create one instance of each pen or brush bitmap object at declaration, then set the colour or styles etc. in the form load routine.

    Public ReportBrush, CategoryBrush, GraphBrushDark, GraphBrushMedium, GraphBrushLight, LightGrayBrush As SolidBrush

    ''' <summary>
    ''' Both brushes are SolidBrush, because the As clause covers the whole list, and neither exists
    ''' until assigned with New.
    ''' </summary>
    Dim GreyBrush, LightGreyBrush As SolidBrush
    ''' <summary>
    ''' Both are Pen, and they are Nothing until assigned.
    ''' </summary>
    Dim GreyPen, LightGreyPen As Pen

    'Generic brushes used during the app to plot out different colour pixels on a single thing:

    Public VariableBrush, WhiteBrush, BlueBrush, RedBrush, BlackBrush, BrownBrush, StatementGreenBrush, StatementYellowBrush, StatementBlueBrush, DarkRedBrush, DarkGreenBrush, GreenBrush, GeneralBrush As SolidBrush

    'Font Declarations
    'Generic fonts for printing to screen with scatter plot.

    Public GeneralFont6, GeneralFont7, GeneralFontBold7, GeneralFontBoldUnderline7, GeneralFont8, HelpFont As Font, GeneralFontBold8, GeneralFontBoldUnderline8, GeneralFontBold9, GeneralFontBold10, GeneralFontBold11, GeneralFontBold12, GeneralFontBold13, GeneralFontBold14, GeneralFontBold15, GeneralFontBold16 As Font

    'Generic font variables for defining string length.

    Dim GeneralStringWidth As SizeF

#End Region

#Region " Old task sets "

    ''' <summary>
    ''' One command and one reader serve every method. If a method reassigns either while the old
    ''' reader is still open, the only reference to that reader is lost and it can no longer be
    ''' closed.
    ''' </summary>
    Dim cmd As SqlCeCommand
    Dim dtr As SqlCeDataReader
    Dim flgregistered As Boolean
    Dim flgGeneral As Boolean
    Dim F10 As Boolean
    Dim flgDatabaseDidntExist As Boolean
    Dim strRegVal As String
    Dim sTemp As String
    Dim j() As String
    ''' <summary>
    ''' strOverViewOutputLines is two-dimensional, so only its last dimension can change under ReDim
    ''' Preserve.
    ''' </summary>
    Dim strOverViewOutputLines(,) As String, strTempTaskName As String, strTemp As String, strTemp2 As String
    ''' <summary>
    ''' Dividing a Double by zero does not throw. When this is 0, a division by it gives Infinity,
    ''' or NaN for 0/0, and that value then passes silently into any later sum.
    ''' </summary>
    Dim dblHoursInDay As Double
    Dim dblSubSeconds() As Double

    'DATABASE MAIN VARIABLES:

    Dim intButtonBillable() As Integer
    Dim intButton_On_Flag() As Integer

    'Stores the main ID which was being used when the user last changed a task.
    'This helps during start up.
    Dim intLastViewedMainID As Integer

    'Stores the name of the main task this folder was last used for (selected task).
    'This helps during start up and when the choosetask list is displayed.
    Dim strLastViewedTask As String

    'NEW DB VARIABLES

    Dim intButUnit() As Integer

    'END NEW DB VARIABLES


    'Used to store any input given by user after he is told to ADD A NEW TASK NAL.
    Dim response

    'FLAG used for setting flash.Enabled to FALSE during processing so program functions don't interfere with each other.
    'This flag gets set to TRUE every time flash.enabled is disabled and set to FALSE every time flash.enabled is switched back on.
    Dim flgButtonsDisabled As Boolean

    'Temp copy of mainid for Plot and splash 2
    Dim intStoreMainId As Integer


    Dim iCID As Integer, SQL1 As String, intCounter As Integer

    Dim intTaskGroup As Integer

    'Holds the time when a new second was clicked on for ACTIVE buttons. Will be reset &
    'added to dblTotalSeconds when another button is pressed.
    'Note: datSavedTime is saved AFTER all the logic for pressing the AUTOMATIC button is done.
    Dim datSavedTime As Date

    'TOTAL MONEY BILLED VARIABLE
    Dim dblTotalBilled As Double

    'Last button variables - used to tell what task or subtask is selected.
    Dim intLastButtonPressed As Integer, intLastButtonOnOff As Integer

    'TOTAL time spent working variables. This is used as the total time everytime a button gets clicked off.
    'i.e. it resets itself everytime a button gets clicked on.
    'dblLongSeconds is used to store these total values which are added to the database.
    Dim dblTotalSeconds As Double, dblBillableSeconds As Double, dblNonBillableSeconds As Double


    ''' <summary>
    ''' i is one form-level field shared by every method that uses it. A loop over i that calls
    ''' another method which also sets i has its position changed underneath it.
    ''' </summary>
    Dim strPrint As String, dblResult As Double, i As Integer, intY As Integer
    Dim intD As Integer, intH As Integer, intM As Integer, intS As Integer
    Dim intBut As Integer, j2 As Integer

    ''' <summary>
    ''' All four start at Date.MinValue until assigned, so a range built from unset values begins at
    ''' the earliest possible date.
    ''' </summary>
    Dim datMonday As Date, datNextMonday As Date, datStart As Date, datEnd As Date

    'Initialisation routine disables flash.enabled but this flag still needs to be TRUE.
    Dim flgLoading As Boolean

#End Region

#Region " Normally needed "

    Dim dispD As String, dispH As String, dispM As String, dispS As String, sDS As String

    'Object Persistent bitmaps
    Dim PERSISTENT_BITMAP_Main As Bitmap
    Dim PERSISTENT_BITMAP_Over1 As Bitmap
    Dim PERSISTENT_BITMAP_Over2 As Bitmap
    Dim PERSISTENT_BITMAP_Over3 As Bitmap
    Dim PERSISTENT_BITMAP_GREEN As Bitmap
    Dim PERSISTENT_BITMAP_RED As Bitmap
    Dim PERSISTENT_BITMAP_Report As Bitmap

#End Region

#Region " Resources and objects "

    Dim ASM_GENERAL As Assembly
    ''' <summary>
    ''' This single stream field is shared. Assigning a new stream does not close the one it
    ''' replaces, so each must be closed before the next is assigned or it stays open.
    ''' </summary>
    Dim STREAM_GENERAL As Stream

    'ToolBar Bitmap and Display Bitmap and object

    Dim objDisplayBitmap_MainObject As Bitmap
    Dim objDisplay_MainObject As Graphics

    Dim objDisplayBitmap_ReportObject As Bitmap
    Dim objDisplay_ReportObject As Graphics

    'Object Persistent Bitmaps and display bitmaps and display objects

    Dim objDisplayBitmap_Over1Object As Bitmap
    Dim objDisplay_Over1Object As Graphics
    Dim objDisplayBitmap_Over2Object As Bitmap
    Dim objDisplay_Over2Object As Graphics
    Dim objDisplayBitmap_Over3Object As Bitmap
    Dim objDisplay_Over3Object As Graphics
    Dim objDisplayBitmap_SplashObject As Bitmap
    Dim objDisplay_SplashObject As Graphics
    Dim objDisplayBitmap_GraphTitleObject As Bitmap
    Dim objDisplay_GraphTitleObject As Graphics
    Dim objDisplayBitmap_RegisterScreenObject As Bitmap
    Dim objDisplay_RegisterScreenObject As Graphics

    Dim sRES_GENERAL() As String

    'STROKES:
    Dim PERSISTENT_BITMAP_TYPE1 As Bitmap
    Dim objDisplayBitmap_TypeObject As Bitmap
    Dim objDisplay_TypeObject As Graphics
    Dim PERSISTENT_BITMAP_TYPE2 As Bitmap
    Dim PERSISTENT_BITMAP_TYPE3 As Bitmap
    Dim PERSISTENT_BITMAP_TYPE4 As Bitmap
    Dim PERSISTENT_BITMAP_TYPE5 As Bitmap
    Dim PERSISTENT_BITMAP_TYPE6 As Bitmap
    Dim PERSISTENT_BITMAP_TYPE7 As Bitmap
    Dim PERSISTENT_BITMAP_TYPE8 As Bitmap

    'ToolBar Bitmap and Display Bitmap and object
    Dim PERSISTENT_BITMAP_Toolbar As Bitmap
    Dim objDisplayBitmap_ToolbarObject As Bitmap
    Dim objDisplay_ToolbarObject As Graphics
    'Chart Bitmap and Display Bitmap and object
    Dim PERSISTENT_BITMAP_Chart As Bitmap
    Dim objDisplayBitmap_ChartObject As Bitmap
    Dim objDisplay_ChartObject As Graphics
    'Chart2 Bitmap and Display Bitmap and object
    Dim PERSISTENT_BITMAP_Chart2 As Bitmap
    Dim objDisplayBitmap_Chart2Object As Bitmap
    Dim objDisplay_Chart2Object As Graphics
    'Chart3 Bitmap and Display Bitmap and object
    Dim PERSISTENT_BITMAP_Chart3 As Bitmap
    Dim objDisplayBitmap_Chart3Object As Bitmap
    Dim objDisplay_Chart3Object As Graphics
    'Graph Bitmap and Display Bitmap and object
    Dim PERSISTENT_BITMAP_Graph As Bitmap
    Dim objDisplayBitmap_GraphObject As Bitmap
    Dim objDisplay_GraphObject As Graphics

#End Region

    ''' <summary>
    ''' This is the one connection field for the form. It is Nothing until assigned, and being
    ''' Public, code outside frmMain can reach and change it.
    ''' </summary>
    Public cn As SqlCeConnection


#Region " DLL Declarations For Co-Operation With Other Applications "

    ''' <summary>
    ''' The result is a Win32 BOOL read as an Integer: any nonzero value means success and zero
    ''' means failure, so test against 0 rather than 1. Being Public, it can be called from outside
    ''' frmMain.
    ''' </summary>
    Public Declare Function CreateProcess Lib "Coredll" (ByVal pszImageName As String, ByVal pszCmdLine As String, ByVal psaProcess As IntPtr, ByVal psaThread As IntPtr, ByVal fInheritHandles As Boolean, ByVal fdwCreate As Integer, ByVal pvEnvironment As IntPtr, ByVal pszCurDir As IntPtr, ByVal psiStartInfo As IntPtr, ByVal pProcInfo As IntPtr) As Integer

    'Returns the HWND handler to do with the specified window.
    Declare Function FindWindow Lib "coredll.dll" (ByVal className As Char(), ByVal WindowsName As Char()) As Integer

    'Brings the window associated with the given HWND to the foreground. A Boolean value; true if success, false if fail.
    Declare Function SetForegroundWindow Lib "coredll.dll" (ByVal hwnd As Integer) As Boolean

#End Region

#End Region

End Class
