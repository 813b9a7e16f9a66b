' A month-view calendar control. Two combos pick the month and year, and a grid of up to six week
' rows by seven day columns is drawn straight onto the control, with week numbers on the left and
' weekday names above. Days with appointments are shown bold and can carry bars for their times.
' Keys, the back and next labels, mouse clicks and the combos all lead into ShownYear, ShownMonth
' and ShownDay, which recompute the month layout with CalcDate, rebuild the per-day collection
' with RefreshMonthData and repaint through RefreshCalendar. The selection is kept in mActiveDay
' as an offset that includes the month's first-day column, so most arithmetic subtracts
' mStartPosMonth to get the day number. Appointment counts come from CheckTermine, which runs one
' timer tick after StartChecking and reads an attached clsTerminKalender or the GetTerminCount
' event; scans stop on Leave and on each month or year change, then restart.
Imports System.ComponentModel
Imports System.Text

''' <summary>
''' All grid geometry in the class steps by the cell size plus 3 units of spacing, starting from
''' mLeftMargin horizontally and mTopMargin vertically.
''' </summary>
<ToolboxBitmap(GetType(wsCalendar), "wsCalendar.bmp")>
Public Class wsCalendar

    ''' <summary>
    ''' Scales the measured "00" text box into the cell size when the control is not sizeable; with
    ''' 1, a fixed cell is exactly one such text box.
    ''' </summary>
    Const GRIDSIZE As Integer = 1
    ''' <summary>
    ''' 17 is &amp;H11: the low nibble 1 centres the day number horizontally and the high nibble
    ''' &amp;H10 centres it vertically in DrawDay; Sizeable = False switches to this alignment.
    ''' </summary>
    Const DAYALIGN As Integer = 17
    ''' <summary>
    ''' VONJAHR to BISJAHR is the year range held by cboYear, whose SelectedIndex is set as year
    ''' minus VONJAHR wherever it is assigned; navigation past either end wraps or stops at these
    ''' bounds.
    ''' </summary>
    Const VONJAHR As Integer = 1900
    Const BISJAHR As Integer = 2100
    ''' <summary>
    ''' Used in the Sunday test of RefreshMonthData, where column DAYSPERWEEK - 1 = 6 counts as
    ''' Sunday.
    ''' </summary>
    Const DAYSPERWEEK As Integer = 7
    Const mCELLSPACINGV As Integer = 3
    Const mCELLSPACINGH As Integer = 3
    ''' <summary>
    ''' Horizontal offset between the week-number strip and the grid, used alike by DrawLabel,
    ''' GetPositonFromXY and Resize.
    ''' </summary>
    ReadOnly mMARGIN As Integer = rtmMain.gABSTAND
    ReadOnly mCOLOR_NORMAL_FORE As System.Drawing.Color = Color.Black
    ''' <summary>
    ''' Prime time is counted in minutes of the day: 8 * 60 = 480 is 8:00 and 18 * 60 - 1 = 1079 is
    ''' 17:59. That span is what the width of a cell stands for when appointment bars are drawn.
    ''' </summary>
    Const DEF_PRIMETIMESTART As Integer = 8 * 60
    Const DEF_PRIMETIMEEND As Integer = 18 * 60 - 1
    ''' <summary>
    ''' Default number of appointment lines in a day tooltip before MachTTText cuts the list off
    ''' with "...".
    ''' </summary>
    Const DEF_MAXTOOLTIP As Integer = 20

    Public Event MonthChanged(ByVal newMonth As Integer)
    Public Event YearChanged(ByVal newYear As Integer)
    ''' <summary>
    ''' Raised for each day during a scan when no clsTerminKalender is attached; the handler writes
    ''' that Julian day's appointment count into Anzahl, which becomes the day's TerminCount. The
    ''' scan passes Nothing for Text.
    ''' </summary>
    Public Event GetTerminCount(ByVal Julian As Integer, ByRef Anzahl As Integer, ByRef Text As String)

    ''' <summary>
    ''' Holds the selected day plus mStartPosMonth, which makes it the 1-based grid position. If the
    ''' 1st falls in column 2, day 15 is stored as 17 and drawn at position 16 (row 2, column 2).
    ''' </summary>
    Private mActiveDay As Integer
    Private mActiveMonth As Integer
    Private mActiveYear As Integer
    Private mBoldFont As Font
    Private mCellHeight As Integer
    Private mCellWidth As Integer
    ''' <summary>
    ''' Set by the TerminCount setter while mInEvent is True, so that ShownMonth knows to repaint
    ''' after its MonthChanged handlers; RefreshCalendar clears it.
    ''' </summary>
    Private mChangings As Boolean
    Private mDarkShadow As System.Drawing.Color
    ''' <summary>
    ''' Date string whose first two characters hold the day, as SelectDay and ProcessKeys read it.
    ''' </summary>
    Private mDatum As String
    ''' <summary>
    ''' Low nibble gives the horizontal alignment (0 left, 1 centre, 2 right) and high nibble the
    ''' vertical one (0 top, &amp;H10 middle, &amp;H20 bottom); the constructor's 2 means right and
    ''' top.
    ''' </summary>
    Private mDayAlign As Integer
    ''' <summary>
    ''' Days in the active month, set by CalcDate and RefreshMonthData; day numbers are checked
    ''' against it throughout.
    ''' </summary>
    Private mDayCount As Integer
    ''' <summary>
    ''' True only while the constructor runs, so the Resize handler does no layout before the combos
    ''' and fields are ready.
    ''' </summary>
    ReadOnly mDoNotResize As Boolean = False
    Private mGetJulianDay As Integer
    Private mGridLines As Boolean = True
    ReadOnly mHeaderBackColor As Integer
    ReadOnly mHeaderForeColor As Integer
    Private mHighLight As System.Drawing.Color
    ''' <summary>
    ''' True only while MonthChanged or YearChanged handlers run.
    ''' </summary>
    Private mInEvent As Boolean
    Private mJahr As Integer
    Private mLeftMargin As Integer
    Private mMaxTooltip As Integer = DEF_MAXTOOLTIP
    ''' <summary>
    ''' Minutes of prime time covered by one horizontal unit of a cell, (end - start) \ mPixelX,
    ''' where mPixelX is the cell width.
    ''' </summary>
    Private mMinPerPixel As Integer
    Private mMonat As Integer
    ''' <summary>
    ''' Guards RefreshCalendar against re-entry.
    ''' </summary>
    Private mPainting As Boolean
    Private mPixelX As Integer
    Private mPrevClicked As String
    Private mPrimeTimeEnd As Integer
    Private mPrimeTimeStart As Integer
    ReadOnly mSelectedDay As String
    Private mShowPrimeTime As Boolean
    Private mSizeable As Boolean = True
    ''' <summary>
    ''' Grid column of the 1st of the month, 0 to 6, with column 6 treated as Sunday.
    ''' </summary>
    Private mStartPosMonth As Integer
    Private mTagNr As Integer
    ReadOnly mTerminCount As Integer
    Private mTerminEvents As Boolean
    Private mText As String
    Private mTH As Integer
    Private mTopMargin As Integer
    Private mTW As Integer
    ''' <summary>
    ''' True after Load and Enter, False after Leave; StartChecking only arms a scan while it is
    ''' True.
    ''' </summary>
    Private mVisible As Boolean
    ''' <summary>
    ''' Number of week rows drawn by the last full repaint; DrawWeeklyHeaders sizes the grid lines
    ''' with it.
    ''' </summary>
    Private mWeekCounter As Integer
    Private mWhiteBack As Boolean = True
    ''' <summary>
    ''' Brush and pen are shared and recoloured before each use.
    ''' </summary>
    Private mSolidBrush As SolidBrush = New SolidBrush(Me.ForeColor)
    Private mPen As New Pen(Color.Black)
    ''' <summary>
    ''' Created by each full repaint through CreateGraphics; partial repaints, DrawLabel and
    ''' MachTermin draw with it.
    ''' </summary>
    Private mGraphics As Graphics
    ''' <summary>
    ''' When set, scans read appointments from it, and its DayChanged event refreshes single days.
    ''' </summary>
    Private WithEvents mKalender As clsTerminKalender
    ''' <summary>
    ''' One clsDayInfo per day of the shown month, indexed 1 to Count by day number and by date
    ''' string in SelectDay; RefreshMonthData rebuilds it.
    ''' </summary>
    ReadOnly mcolDays As clsDayInfoCol
    ''' <summary>
    ''' Holiday lookup that feeds the red day numbers, the today label and the tooltip titles.
    ''' </summary>
    ReadOnly mFeierTage As clsFeiertage

    Public Sub New()
        MyBase.New()
        ' Resize events raised while InitializeComponent sizes the control are ignored until the
        ' flag is cleared at the end of the constructor.
        mDoNotResize = True
        InitializeComponent()
        ' DA8 is the date the control labels "Heute"; CToD splits it into the active day, month
        ' and year.
        mDatum = clsCommon.DA8
        clsCommon.CToD(mDatum, mActiveDay, mActiveMonth, mActiveYear)
        mPrimeTimeStart = DEF_PRIMETIMESTART
        mPrimeTimeEnd = DEF_PRIMETIMEEND
        mcolDays = New clsDayInfoCol
        mFeierTage = New clsFeiertage
        Dim i As Integer
        With cboYear
            .Items.Clear()
            ' Adds 201 entries, 1900 to 2100, so the index of a year is year - VONJAHR.
            For i = VONJAHR To BISJAHR
                .Items.Add(CStr(i))
            Next
            ' CToD reuses i to receive the year. Setting SelectedIndex raises the combo's change
            ' handlers, but ShownYear finds mActiveYear already equal and does nothing.
            clsCommon.CToD(mDatum, 0, 0, i)
            .SelectedIndex = i - VONJAHR
        End With
        With cboMonth
            .Items.Clear()
            For i = 1 To 12
                .Items.Add(clsCommon.MonthName(i, False))
            Next
            ' i now receives the month; this SelectedIndex change reaches ShownMonth, which has no
            ' equality check and so runs its full path.
            clsCommon.CToD(mDatum, 0, i, 0)
            .SelectedIndex = i - 1
        End With
        ' mWhiteBack is True at this point, so the window colours are chosen here. The
        ' WhiteBack setter chooses them again later.
        FarbenWaehlen()
        mTerminEvents = True
        mDayAlign = 2
        mDoNotResize = False
    End Sub

    ''' <summary>
    ''' Derives mDayCount and mStartPosMonth for the active month. Callers run it after changing
    ''' month or year and before converting between day number and mActiveDay, since both
    ''' conversions use mStartPosMonth. A zero month or year leaves both unchanged.
    ''' </summary>
    Private Sub CalcDate()
        With Me
            If .mActiveMonth > 0 And .mActiveYear > 0 Then
                .mDayCount = clsCommon.DaysInMonth(.mActiveMonth, .mActiveYear)
                .mStartPosMonth = CInt(clsCommon.DayOfWeek(clsCommon.DToC(1, .mActiveMonth, .mActiveYear)))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Arms the one-shot timer instead of scanning at once, so the scan runs on a later tick after
    ''' the current handler has returned. Nothing is armed while TerminEvents is off, focus has
    ''' left, the control is disabled or a tick is already pending.
    ''' </summary>
    Private Sub StartChecking()
        With Me
            If .mTerminEvents = True Then
                If .mVisible = True Then
                    If .Enabled = True Then
                        If .timAsyncStart.Enabled = False Then
                            .timAsyncStart.Enabled = True
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Flags the day keyed by dtDate in mcolDays and re-encodes mActiveDay from the day in the
    ''' key's first two characters. The collection must already hold that month, so callers run
    ''' RefreshMonthData first.
    ''' </summary>
    Private Sub SelectDay(ByRef dtDate As String)
        With Me
            .mcolDays.Item(dtDate).Selected = True
            .mActiveDay = .mStartPosMonth + clsRtm.IntVal(Strings.Left(dtDate, 2))
        End With
    End Sub

    ''' <summary>
    ''' With DrawWeekNr, Location is a week row: the text is right-aligned in the strip left of the
    ''' grid and centred on the row. Otherwise Location is a column: the text is centred in it and
    ''' bottom-aligned to the row at mTopMargin, which DrawWeeklyHeaders moves up one row first.
    ''' </summary>
    Private Sub DrawLabel(ByVal Location As Integer, ByRef sLabel As String, ByVal ForeColor As System.Drawing.Color, ByVal DrawWeekNr As Boolean)
        With Me
            Dim iCurX As Integer
            Dim iCurY As Integer
            If DrawWeekNr = True Then
                ' The week-number cell starts one cell width plus spacing to the left of the
                ' grid's first column.
                iCurX = .mLeftMargin + .mMARGIN - .mCellWidth - 3
                iCurY = .mTopMargin + (.mCellHeight + 3) * Location
            Else
                iCurX = .mLeftMargin + .mMARGIN + (.mCellWidth + 3) * Location
                iCurY = .mTopMargin
            End If
            Dim iHeight As Integer
            Dim iWidth As Integer
            Dim pos As Point
            Dim mSize As Size = clsRtm.WSMeasureText(sLabel, clsRtm.WSStandardFont, False)
            iHeight = mSize.Height
            iWidth = mSize.Width
            If DrawWeekNr = True Then
                ' The label's right edge lands at iCurX + mCellWidth + mMARGIN, so one- and
                ' two-digit week numbers line up on the right.
                pos = New Point(iCurX + .mCellWidth - iWidth + .mMARGIN, iCurY + (.mCellHeight - iHeight) \ 2)
            Else
                pos = New Point(iCurX + (.mCellWidth - iWidth) \ 2, iCurY + .mCellHeight - iHeight)
            End If
            .mSolidBrush.Color = ForeColor
            .mGraphics.DrawString(sLabel, clsRtm.WSStandardFont, .mSolidBrush, pos)
        End With
    End Sub

#Region "Refresh-Calendar"
    ''' <summary>
    ''' Tag 0 or below repaints everything; a positive Tag is a day number whose cell alone is
    ''' redrawn, and the highlight moves when it is the active day. iLastShown keeps its value
    ''' between calls and names the day currently drawn highlighted, so the next partial repaint can
    ''' restore that day's normal look.
    ''' </summary>
    Private Sub RefreshCalendar(Optional ByVal Tag As Integer = 0)
        Static iLastShown As Integer
        With Me
            Dim iPos As Integer
            Dim idx As Integer
            Dim dtDate As String
            Dim ThisDay As clsDayInfo
            Dim iLastWeekNr As Integer
            Dim iThisWeekNr As Integer
            Dim bRedraw As Boolean
            Dim iWeekCounter As Integer
            ' Calls made while a repaint is running are dropped, not queued.
            If .mPainting = False Then
                .mPainting = True
                If .mActiveMonth > 0 And .mActiveYear > 0 Then
                    ' mCellHeight stays 0 until Resize has laid out the grid, so nothing is drawn
                    ' before then.
                    If .mCellHeight > 0 Then
                        If Tag <= 0 Then
                            ' Each full repaint creates a fresh Graphics and disposes the previous
                            ' one; partial repaints keep using this one.
                            If Not (.mGraphics Is Nothing) Then .mGraphics.Dispose()
                            .mGraphics = .CreateGraphics
                            If .mWhiteBack Then
                                .mGraphics.Clear(Color.White)
                            Else
                                .mGraphics.Clear(.BackColor)
                            End If
                            dtDate = clsCommon.DToC(1, .mActiveMonth, .mActiveYear)
                            ' Every day except the shown one is drawn plain here; the shown day is
                            ' drawn last with its highlight, so nothing paints over it.
                            For idx = 1 To .mcolDays.Count
                                ThisDay = .mcolDays.Item(idx)
                                With ThisDay
                                    If idx <> Me.ShownDay Then
                                        ' Day idx sits at grid position idx + mStartPosMonth - 1,
                                        ' numbered row by row in 7 columns.
                                        iPos = idx + Me.mStartPosMonth - 1
                                        Me.DrawDay(iPos, CStr(idx), ThisDay, False, False, False)
                                    End If
                                    iThisWeekNr = clsCommon.WeekNr(.DateTime)
                                    ' iLastWeekNr starts at 0, and each change of week number
                                    ' draws a label in the next row and counts it; the count ends
                                    ' up in mWeekCounter for the grid lines.
                                    If iLastWeekNr <> iThisWeekNr Then
                                        iLastWeekNr = iThisWeekNr
                                        Me.DrawLabel(iWeekCounter, CStr(iThisWeekNr), Me.mDarkShadow, True)
                                        iWeekCounter += 1
                                    End If
                                End With
                            Next
                            .mWeekCounter = iWeekCounter
                            .DrawWeeklyHeaders()
                            iLastShown = .ShownDay
                            If iLastShown > 0 Then
                                iPos = iLastShown + .mStartPosMonth - 1
                                .DrawDay(iPos, CStr(iLastShown), .mcolDays.Item(iLastShown), True, True, False)
                            End If
                        Else
                            ' bRedraw is True only when Tag is the active day. The previously
                            ' highlighted day, if it is a day of this month, is then redrawn with
                            ' its background filled and its border cleared, and iLastShown moves
                            ' to Tag.
                            bRedraw = (Tag = .mActiveDay - .mStartPosMonth)
                            If bRedraw = True Then
                                If iLastShown > 0 And iLastShown <= .mDayCount Then
                                    ThisDay = .mcolDays.Item(iLastShown)
                                    With ThisDay
                                        iPos = iLastShown + Me.mStartPosMonth - 1
                                        Me.DrawDay(iPos, CStr(iLastShown), ThisDay, False, True, True)
                                    End With
                                End If
                                iLastShown = Tag
                            End If
                            ' The Tag cell is always redrawn with its background filled but gets
                            ' the highlight only when it is the active day, so a scan refreshing
                            ' other days leaves the selection in place.
                            ThisDay = .mcolDays.Item(Tag)
                            With ThisDay
                                iPos = Tag + Me.mStartPosMonth - 1
                                Me.DrawDay(iPos, CStr(Tag), ThisDay, bRedraw, True, False)
                            End With
                        End If
                        ' The today label shows element 1 of the active day's holiday names when
                        ' TagNamen returns more than one element (UBound above 0); otherwise it
                        ' shows today's date.
                        Dim sNamen As String() = .mFeierTage.TagNamen(clsCommon.DToC(.mActiveDay - .mStartPosMonth, .mActiveMonth, .mActiveYear))
                        If UBound(sNamen) > 0 Then
                            .lblHeute.Text = sNamen(1)
                        Else
                            .lblHeute.Text = "Heute: " & clsCommon.DA8
                        End If
                    End If
                End If
                ' Clearing mChangings here means a pending change counts as painted after any full
                ' or partial repaint.
                .mChangings = False
                .mPainting = False
            End If
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Draws the grid border and lines for mWeekCounter rows and then the weekday labels. It runs
    ''' inside a full repaint after the days, when mGraphics already exists.
    ''' </summary>
    Private Sub DrawWeeklyHeaders()
        With Me
            Dim idx As Integer
            Dim iSaveTopMargin As Integer
            iSaveTopMargin = .mTopMargin
            ' Moving mTopMargin up one row makes mTopMargin + mCellHeight below equal the grid's
            ' top edge minus the spacing, and DrawLabel then places the headers in the row above
            ' the grid. The margin is restored at the end, and all later drawing depends on that.
            .mTopMargin = .mTopMargin - .mCellHeight - 3

            Dim pos1 As System.Drawing.Point
            Dim pos2 As System.Drawing.Point
            Dim pos3 As System.Drawing.Point

            With .mGraphics
                pos1 = New System.Drawing.Point(Me.mLeftMargin + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + clsCommon.ScreenY)
                pos2 = New System.Drawing.Point(Me.mLeftMargin + 7 * (Me.mCellWidth + 3), Me.mTopMargin + Me.mCellHeight)
                pos3 = New System.Drawing.Point(Me.mLeftMargin + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + Me.mWeekCounter * (Me.mCellHeight + 3))
                Dim clrBackLines As Color
                ' On the button-face back, a highlight-coloured pass of the grid lines is drawn
                ' before the dark pass below at nearly the same coordinates; on white only the
                ' dark pass is drawn.
                If Me.mWhiteBack = False Then
                    clrBackLines = Me.mHighLight
                    Me.mPen.Color = Me.mHighLight
                    If Me.mGridLines = True Then
                        For idx = 1 To Me.mWeekCounter
                            .DrawLine(Me.mPen, Me.mLeftMargin + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + idx * (Me.mCellHeight + 3) + clsCommon.ScreenY, Me.mLeftMargin + 7 * (Me.mCellWidth + 3), Me.mTopMargin + Me.mCellHeight + idx * (Me.mCellHeight + 3) + clsCommon.ScreenY)
                        Next
                        For idx = 1 To 7
                            .DrawLine(Me.mPen, Me.mLeftMargin + idx * (Me.mCellWidth + 3) + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + clsCommon.ScreenY, Me.mLeftMargin + idx * (Me.mCellWidth + 3) + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + Me.mWeekCounter * (Me.mCellHeight + 3))
                        Next
                    End If
                Else
                    clrBackLines = Me.mDarkShadow
                End If
                Me.mPen.Color = clrBackLines
                ' Top and left border of the grid in clrBackLines: the highlight colour on button
                ' face, the dark shadow on white.
                .DrawLine(Me.mPen, Me.mLeftMargin + 1, Me.mTopMargin + Me.mCellHeight, Me.mLeftMargin + 7 * (Me.mCellWidth + 3) + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight)
                .DrawLine(Me.mPen, Me.mLeftMargin + 1, Me.mTopMargin + Me.mCellHeight, Me.mLeftMargin + 1, Me.mTopMargin + Me.mCellHeight + Me.mWeekCounter * (Me.mCellHeight + 3) + clsCommon.ScreenY)
                Me.mPen.Color = Me.mDarkShadow
                If Me.mGridLines = True Then
                    ' Horizontal lines go under each of the mWeekCounter rows and vertical lines
                    ' right of each of the 7 columns, stepping by the cell size plus 3.
                    For idx = 1 To Me.mWeekCounter
                        .DrawLine(Me.mPen, Me.mLeftMargin + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + idx * (Me.mCellHeight + 3) + clsCommon.ScreenY, Me.mLeftMargin + 7 * (Me.mCellWidth + 3) + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + idx * (Me.mCellHeight + 3) + clsCommon.ScreenY)
                    Next
                    For idx = 1 To 7
                        .DrawLine(Me.mPen, Me.mLeftMargin + idx * (Me.mCellWidth + 3) + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + clsCommon.ScreenY, Me.mLeftMargin + idx * (Me.mCellWidth + 3) + clsCommon.ScreenX, Me.mTopMargin + Me.mCellHeight + Me.mWeekCounter * (Me.mCellHeight + 3) + clsCommon.ScreenY)
                    Next
                End If
            End With

            ' Columns 0 to 5 use the normal colour and column 6 is red, the same column
            ' RefreshMonthData marks as Sunday. The label names are counted from Monday, so
            ' they line up with the grid columns.
            For idx = 0 To 5
                .DrawLabel(idx, WeekdayName(idx + 1, True, FirstDayOfWeek.Monday), .mCOLOR_NORMAL_FORE, False)
            Next idx
            .DrawLabel(6, WeekdayName(7, True, FirstDayOfWeek.Monday), Color.Red, False)
            .mTopMargin = iSaveTopMargin
        End With
    End Sub

    ''' <summary>
    ''' Draws one day cell at grid position ThisLocation (row = ThisLocation \ 7, column = the
    ''' remainder; position 16 is row 2, column 2). bRedraw first fills the cell, in
    ''' SystemColors.Info when bSelect is also set; bSelect draws the highlight border and bDeSelect
    ''' clears it. Without bRedraw only the number is painted over what is already there.
    ''' </summary>
    Private Sub DrawDay(ByVal ThisLocation As Integer, ByRef sLabel As String, ByVal DayInfo As clsDayInfo, Optional ByVal bSelect As Boolean = False, Optional ByVal bRedraw As Boolean = False, Optional ByVal bDeSelect As Boolean = False)
        With Me
            Dim wdeach As Integer = ThisLocation \ 7
            Dim wday As Integer = ThisLocation - wdeach * 7
            Dim iCurY As Integer
            Dim iHeight As Integer
            Dim iWidth As Integer
            ' x starts 4 screen units right of mLeftMargin; the fill and the border begin 2 units
            ' left of that.
            Dim iCurX As Integer = .mLeftMargin + 4 * clsCommon.ScreenX
            iCurX = iCurX + (.mCellWidth + 3) * wday
            iCurY = .mTopMargin + (.mCellHeight + 3) * wdeach
            With .mGraphics
                Dim clrBack As System.Drawing.Color
                If bRedraw = True Then
                    If bSelect = True Then
                        clrBack = System.Drawing.SystemColors.Info
                    ElseIf Me.mWhiteBack = True Then
                        clrBack = System.Drawing.Color.White
                    Else
                        clrBack = Me.BackColor
                    End If
                    Me.mSolidBrush.Color = clrBack
                    .FillRectangle(Me.mSolidBrush, iCurX - 2 * clsCommon.ScreenX, iCurY - 1 * clsCommon.ScreenY, Me.mCellWidth + 3 - 1 * clsCommon.ScreenX, Me.mCellHeight + 3 - 1 * clsCommon.ScreenY)
                End If
                Dim clrFore As System.Drawing.Color
                If bSelect = True Then
                    If Me.mWhiteBack = True Then
                        Me.mPen.Color = Me.mDarkShadow
                        .DrawRectangle(Me.mPen, iCurX - 2 * clsCommon.ScreenX, iCurY - 1 * clsCommon.ScreenY, Me.mCellWidth + 3 - 2 * clsCommon.ScreenX, Me.mCellHeight + 3 - 2 * clsCommon.ScreenY)
                    Else
                        ' On button face the border is drawn in the fill colour, so the highlight
                        ' shows as the Info-coloured fill; each call that sets bSelect also sets
                        ' bRedraw, so clrBack is assigned here.
                        Me.mPen.Color = clrBack
                        .DrawRectangle(Me.mPen, iCurX - 2 * clsCommon.ScreenX, iCurY - 1 * clsCommon.ScreenY, Me.mCellWidth + 3 - 2 * clsCommon.ScreenX, Me.mCellHeight + 3 - 2 * clsCommon.ScreenY)
                    End If
                ElseIf bRedraw = True Then
                    If bDeSelect = True Then
                        If Me.mWhiteBack = False Then
                            ' Deselecting on button face overdraws the old border with the
                            ' background colour; on white no border is redrawn here.
                            Me.mPen.Color = clrBack
                            .DrawRectangle(Me.mPen, iCurX - 2 * clsCommon.ScreenX, iCurY - 1 * clsCommon.ScreenY, Me.mCellWidth + 3 - 2 * clsCommon.ScreenX, Me.mCellHeight + 3 - 2 * clsCommon.ScreenY)
                        End If
                    End If
                End If
                If bSelect Then
                    clrFore = System.Drawing.SystemColors.InfoText
                Else
                    clrFore = DayInfo.ForeColor
                End If
                Dim mSize As System.Drawing.Size = clsRtm.WSMeasureText(sLabel, Me.Font, False)
                iHeight = mSize.Height
                iWidth = mSize.Width
                Dim pos As System.Drawing.Point = New System.Drawing.Point
                ' Example: DAYALIGN 17 gives 17 And &HF = 1 (centred) and 17 And &HF0 = &H10
                ' (middle). Values outside these cases leave that coordinate at 0.
                Select Case (Me.mDayAlign And &HF)
                    Case &H0 : pos.X = iCurX
                    Case &H1 : pos.X = iCurX + (Me.mCellWidth - iWidth + 3) \ 2
                    Case &H2 : pos.X = iCurX + Me.mCellWidth - iWidth + 6
                End Select
                Select Case (Me.mDayAlign And &HF0)
                    Case &H0 : pos.Y = iCurY
                    Case &H10 : pos.Y = iCurY + (Me.mCellHeight - iHeight) \ 2
                    Case &H20 : pos.Y = iCurY + Me.mCellHeight - iHeight
                End Select
                Me.mSolidBrush.Color = clrFore
                ' Bold follows TerminCount > 0 (set by the TerminCount setter and DayChanged), so
                ' days with appointments use mBoldFont, which Load and FontChanged create.
                If DayInfo.Bold = True Then
                    .DrawString(sLabel, Me.mBoldFont, Me.mSolidBrush, pos)
                Else
                    .DrawString(sLabel, Me.Font, Me.mSolidBrush, pos)
                End If
            End With
            ' Bars are drawn only in sizeable mode with ShowPrimeTime on, and only when the cell
            ' is at least twice the text height, so there is room under the number. Their default
            ' colour lies halfway between fore and back colour.
            If .mSizeable = True And .mShowPrimeTime = True Then
                If .mCellHeight >= 2 * iHeight Then
                    .MachTermine(DayInfo, iCurX, iCurY, .MittelWert(Me.ForeColor, Me.BackColor))
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Averages each channel of the two colours with integer division: Black and White (both alpha
    ''' 255) give alpha 255 and RGB 127, 127, 127.
    ''' </summary>
    Private Function MittelWert(ByVal Farbe1 As System.Drawing.Color, ByVal Farbe2 As System.Drawing.Color) As System.Drawing.Color
        Return System.Drawing.Color.FromArgb((CInt(Farbe1.A) + CInt(Farbe2.A)) \ 2, (CInt(Farbe1.R) + CInt(Farbe2.R)) \ 2, (CInt(Farbe1.G) + CInt(Farbe2.G)) \ 2, (CInt(Farbe1.B) + CInt(Farbe2.B)) \ 2)
    End Function

    ''' <summary>
    ''' Draws one bar for each appointment of the day. An appointment with a visible ForeColor
    ''' (alpha above 0) uses the average of its fore and back colour, and the others use Farbe.
    ''' Entries that are Nothing are skipped, and On Error Resume Next lets the loop go on past an
    ''' item whose drawing raises an error.
    ''' </summary>
    Private Sub MachTermine(ByVal DayInfo As clsDayInfo, ByVal iCurX As Integer, ByVal iCurY As Integer, ByVal Farbe As System.Drawing.Color)
        Dim idx As Integer
        With DayInfo
            If Not (.Termine Is Nothing) Then
                With .Termine
                    If .Count > 0 Then
                        On Error Resume Next
                        For idx = 1 To .Count
                            If Not (.Item(idx) Is Nothing) Then
                                With .Item(idx)
                                    MachTermin(iCurX, iCurY, .MinuteStart, .MinuteDuration, If(.ForeColor.A > 0, MittelWert(.ForeColor, .Backcolor), Farbe))
                                End With
                            End If
                        Next
                    End If
                    On Error GoTo 0
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Maps an appointment starting at StartZeit and lasting Dauer minutes, counted like the
    ''' prime-time bounds, onto a bar in the bottom quarter of the cell; only appointments
    ''' overlapping prime time are drawn. With the defaults 480 to 1079 and mMinPerPixel 9, a
    ''' 60-minute appointment at 540 gives iStart (540 - 480) \ 9 = 6 and iEnde (600 - 480 - 1) \ 9
    ''' = 13, a bar 7 units wide.
    ''' </summary>
    Private Sub MachTermin(ByVal iCurX As Integer, ByVal iCurY As Integer, ByVal StartZeit As Integer, ByVal Dauer As Integer, ByVal Farbe As System.Drawing.Color)
        With Me
            Dim sekundärHeight As Integer = .mCellHeight \ 4
            If StartZeit < .mPrimeTimeEnd And StartZeit + Dauer > .mPrimeTimeStart Then
                Dim iStart As Integer = (StartZeit - .mPrimeTimeStart) \ .mMinPerPixel
                ' An appointment that starts before prime time is clipped to the left edge; iEnde
                ' is likewise clipped to mPixelX, the cell width.
                If iStart < 0 Then
                    iStart = 0
                End If
                Dim iEnde As Integer
                ' A zero or negative duration gives iEnde = iStart, a bar of zero width.
                If Dauer <= 0 Then
                    iEnde = iStart
                Else
                    iEnde = (StartZeit + Dauer - .mPrimeTimeStart - 1) \ .mMinPerPixel
                    If iEnde > .mPixelX Then
                        iEnde = .mPixelX
                    End If
                End If
                .mSolidBrush.Color = Farbe
                ' The bar is mCellHeight \ 4 high, and its bottom sits 2 screen units above the
                ' bottom of the cell.
                .mGraphics.FillRectangle(.mSolidBrush, iCurX - clsCommon.ScreenX + iStart * clsCommon.ScreenX, iCurY - 2 * clsCommon.ScreenY + .mCellHeight - sekundärHeight, (iEnde - iStart) * clsCommon.ScreenX, sekundärHeight)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies mActiveDay as the selection. It loads the month's days if needed, flags the day,
    ''' repaints its cell and the previous highlight, records the date in mPrevClicked and raises
    ''' TextChanged, whose Text is the selected date. Nothing happens while mActiveDay has not
    ''' reached day 1.
    ''' </summary>
    Private Sub MarkActiveDay()
        With Me
            If .mActiveDay > .mStartPosMonth Then
                Dim dtDate As String = clsCommon.DToC(.mActiveDay - .mStartPosMonth, .mActiveMonth, .mActiveYear)
                ' Monat laden
                .RefreshMonthData()
                .SelectDay(dtDate)
                ' akt. Tag repaint
                .RefreshCalendar(.mActiveDay - .mStartPosMonth)
                .mPrevClicked = dtDate
                .OnTextChanged(New EventArgs)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Rebuilds mcolDays only when its month or year differ from the active ones, so repeated calls
    ''' for the same month keep the stored appointment data. Each day gets red text if it is a
    ''' Sunday or a holiday. With mStartPosMonth 2, idx 4 (the 5th) gives (2 + 4) Mod 7 = 6, a
    ''' Sunday.
    ''' </summary>
    Private Sub RefreshMonthData()
        With Me
            If .mActiveMonth > 0 And .mActiveYear > 0 Then
                With .mcolDays
                    If Me.mActiveMonth <> .Month Or Me.mActiveYear <> .Year Then
                        Dim dtDate As String = clsCommon.DToC(1, Me.mActiveMonth, Me.mActiveYear)
                        Dim idx As Integer
                        Dim newDate As String
                        Dim istSonntag As Boolean
                        Dim forColor As System.Drawing.Color
                        Me.mStartPosMonth = CInt(clsCommon.DayOfWeek(dtDate))
                        Me.mDayCount = clsCommon.DaysInMonth(Me.mActiveMonth, Me.mActiveYear)
                        ' Month and Year are stamped on the collection right after clearing, so
                        ' the check above can compare next time.
                        .Clear()
                        .Month = Me.mActiveMonth
                        .Year = Me.mActiveYear
                        For idx = 0 To Me.mDayCount - 1
                            newDate = clsCommon.AddDayC(dtDate, idx)
                            istSonntag = ((CInt(Me.mStartPosMonth + idx) Mod DAYSPERWEEK) = (DAYSPERWEEK - 1))
                            If istSonntag Or Me.mFeierTage.IstFeierTag(newDate) Then
                                forColor = System.Drawing.Color.Red
                            Else
                                forColor = System.Drawing.SystemColors.ControlText
                            End If
                            .Add(newDate, False, System.Drawing.SystemColors.ButtonFace, forColor, Nothing, False)
                        Next
                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the stop flag of CheckTermine; a scan already running leaves at its next check, and the
    ''' call itself starts nothing.
    ''' </summary>
    Private Sub StopChecking()
        CheckTermine(False)
    End Sub

    ''' <summary>
    ''' Builds a tooltip body with one line per appointment, each the item's value indexed by
    ''' eKalenderAnzeigen.MonatsAnsicht. After mMaxTooltip lines a final "..." ends the list, so the
    ''' default 20 with 25 appointments gives 20 entries and "...". Nothing or an empty list gives
    ''' an empty string, and On Error Resume Next passes over items that raise errors.
    ''' </summary>
    Private Function MachTTText(ByVal Termine As clsTermine) As String
        Dim sb As New StringBuilder()
        If Not (Termine Is Nothing) Then
            Dim idx As Integer
            With Termine
                On Error Resume Next
                For idx = 1 To .Count
                    If idx > Me.mMaxTooltip Then
                        sb.Append(vbCrLf)
                        sb.Append("...")
                        Exit For
                    End If
                    If sb.Length > 0 Then
                        sb.Append(vbCrLf)
                    End If
                    sb.Append(.Item(idx)(eKalenderAnzeigen.MonatsAnsicht))
                Next
                On Error GoTo 0
            End With
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Scans every day of the active month for its appointment count. The Static flags make it one
    ''' scan shared by all callers. A start while a scan is running sets bCheckAgain, so the running
    ''' loop restarts from the shown day, and any call with Start False sets bStopping, so the scan
    ''' ends at its next check. A call with Start True clears bStopping, since the flag is
    ''' reassigned on each call.
    ''' </summary>
    Private Sub CheckTermine(ByVal Start As Boolean)
        Static bCheckingDays As Boolean
        Static bCheckAgain As Boolean
        Static bStopping As Boolean
        With Me
            bStopping = Not (Start)
            If Start = True Then
                If bCheckingDays = True Then
                    bCheckAgain = True
                Else
                    bCheckingDays = True
                    Do
                        bCheckAgain = False
                        ' Akt Jahr,Monat
                        Dim idx As Integer
                        Dim icnt As Integer
                        Dim datum1 As Integer
                        ' datum1 is the Julian number of day 0 of the month, so datum1 + wDay is
                        ' the Julian number of day wDay.
                        datum1 = clsCommon.JulianDay(clsCommon.DToC(0, .mActiveMonth, .mActiveYear))
                        ' Akt Tag
                        Dim actDay As Integer = .ShownDay - 1
                        Dim wDay As Integer
                        Dim akTermine As clsTermine
                        ' Days are visited starting with the shown day and wrapping round: for day
                        ' 20 of 30, idx 0 gives 20, idx 10 gives 30 and idx 11 gives ((19 + 11)
                        ' Mod 30) + 1 = 1.
                        For idx = 0 To .mDayCount - 1
                            ' Stop and restart are checked both before and after each day's work,
                            ' so a request made during the event or the repaint takes effect
                            ' before the next day is touched.
                            If bStopping = True Then
                                Exit Do
                            End If
                            If bCheckAgain = True Then
                                Exit For
                            End If
                            wDay = ((actDay + idx) Mod .mDayCount) + 1
                            ' Without an attached calendar the host supplies the count through
                            ' GetTerminCount. With one, the day's appointments, count and tooltip
                            ' text are stored and the cell is repainted.
                            If .mKalender Is Nothing Then
                                icnt = 0
                                RaiseEvent GetTerminCount(datum1 + wDay, icnt, Nothing)
                            Else
                                akTermine = .mKalender.Termine(clsCommon.Kalenderday(datum1 + wDay), Nothing)
                                .mcolDays.Item(wDay).Termine = akTermine
                                icnt = akTermine.Count
                                .mcolDays.Item(wDay).Text = MachTTText(akTermine)
                                ' DrawDay nur wg. tooltips...
                                .RefreshCalendar(wDay)
                            End If
                            If bStopping = True Then
                                Exit Do
                            End If
                            If bCheckAgain = True Then
                                Exit For
                            End If
                            ' TerminCount is written only when the count changes, because its
                            ' setter sets Bold and repaints the cell, or only flags mChangings
                            ' while a month or year event is running.
                            If icnt <> .TerminCount(wDay) Then
                                .TerminCount(wDay) = icnt
                            End If
                        Next
                    Loop Until bCheckAgain = False
                    bCheckingDays = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' The timer acts as a one-shot: it is switched off before the scan, so StartChecking can arm
    ''' it again during or after this scan.
    ''' </summary>
    Private Sub timAsyncStart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timAsyncStart.Tick
        With Me
            .timAsyncStart.Enabled = False
            ' Monat überprüfen
            .CheckTermine(True)
        End With
    End Sub

    ''' <summary>
    ''' The back and next labels reuse the PageUp and PageDown handling, so a click moves one month
    ''' with the same day clamping as the keys.
    ''' </summary>
    Private Sub lblBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblBack.Click
        Me.ProcessKeys(Nothing, System.Windows.Forms.Keys.PageUp)
    End Sub

    Private Sub lblNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblNext.Click
        Me.ProcessKeys(Nothing, System.Windows.Forms.Keys.PageDown)
    End Sub

    ''' <summary>
    ''' The combo text is converted to a year and applied through ShownYear, which ignores an
    ''' unchanged year.
    ''' </summary>
    Private Sub cboYear_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboYear.TextChanged
        Me.ShownYear = CInt(Me.cboYear.Text)
    End Sub

    ''' <summary>
    ''' Clicking the today label selects today's date through SetDate.
    ''' </summary>
    Private Sub lblHeute_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblHeute.Click
        Me.SetDate(clsCommon.DA8)
    End Sub

    ''' <summary>
    ''' Expects day, month and year to fill eight characters once the date separator is removed. Any
    ''' other length, or a year outside 1900 to 2100, is ignored and nothing changes.
    ''' </summary>
    Private Sub SetDate(ByVal wsDatum As String)
        wsDatum = Replace(wsDatum, clsCommon.Sep_Date, vbNullString)
        If Len(wsDatum) = 8 Then
            With Me
                Dim wsTag As Integer
                Dim wsMonat As Integer
                Dim wsJahr As Integer
                ' CToD writes into locals, so the fields change only through the combos. The
                ' ShownYear raised by the year combo raises YearChanged when the year differs,
                ' and the month setter rebuilds the month whenever the month index actually
                ' changes.
                clsCommon.CToD(wsDatum, wsTag, wsMonat, wsJahr)
                If wsJahr < VONJAHR Or wsJahr > BISJAHR Then
                Else
                    .cboYear.SelectedIndex = (wsJahr - VONJAHR)
                    ' The month combo is set after the year, so its ShownMonth call recomputes
                    ' mDayCount for the new year and month before the day is checked and applied.
                    .cboMonth.SelectedIndex = (wsMonat - 1)
                    ' erst WENN alle values=OK
                    .ShownDay = wsTag
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Handles a change in the attached calendar for one Julian day. If the day lies in the shown
    ''' month, its stored appointments give a new tooltip text and bold flag and the cell is
    ''' repainted. With the 1st at Julian J in a 31-day month, J to J + 30 map to days 1 to 31 and
    ''' all other days are ignored; On Error Resume Next lets errors in this update pass silently.
    ''' </summary>
    Private Sub mKalender_DayChanged(ByVal Julian As Integer) Handles mKalender.DayChanged
        With Me
            On Error Resume Next
            Dim MonthBegin As Integer
            MonthBegin = clsCommon.JulianDay(clsCommon.DToC(1, .mActiveMonth, .mActiveYear))
            If Julian >= MonthBegin And Julian < MonthBegin + .mDayCount Then
                With .mcolDays.Item(Julian - MonthBegin + 1)
                    .Text = MachTTText(.Termine)
                    .Bold = (.TerminCount > 0)
                End With
                ' Day-refresh
                .RefreshCalendar(Julian - MonthBegin + 1)
            End If
            On Error GoTo 0
        End With
    End Sub


    ''' <summary>
    ''' Turns client coordinates into a 0-based grid position (row * 7 + column), or -1 above or
    ''' left of the grid. Row and column are capped at 5 and 6, so points right of or below the grid
    ''' count as the last column or row. With cells 30 wide and 20 high, 70 and 50 units past the
    ''' grid origin give column 70 \ 33 = 2, row 50 \ 23 = 2, position 16.
    ''' </summary>
    Private Function GetPositonFromXY(ByVal iX As Integer, ByVal iY As Integer) As Integer
        With Me
            Dim iPosX As Integer = iX - .mLeftMargin - .mMARGIN
            Dim iPosY As Integer = iY - .mTopMargin
            If iPosX < 0 Or iPosY < 0 Then
                Return -1
            Else
                Dim iRow As Integer = iPosY \ (.mCellHeight + 3)
                If iRow > 5 Then
                    iRow = 5
                End If
                Dim iColumn As Integer = iPosX \ (.mCellWidth + 3)
                If iColumn > 6 Then
                    iColumn = 6
                End If
                Return (iRow * 7) + iColumn
            End If
        End With
    End Function

    Private Sub wsCalendar_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Leave
        ' Scans pause while focus is outside the control; Enter resumes them.
        Me.mVisible = False
        Me.StopChecking()
    End Sub

    ''' <summary>
    ''' Enter mirrors Leave: a scan may be armed again once focus returns.
    ''' </summary>
    Private Sub wsCalendar_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Enter
        Me.mVisible = True
        Me.StartChecking()
    End Sub

    ''' <summary>
    ''' Lays out the child controls and derives the cell size. The Static bResizing makes nested
    ''' Resize events, such as the one caused by setting Height and Width in fixed mode, return at
    ''' once. The size of "00" in the standard font sets the width of the week-number strip and the
    ''' height of one text row.
    ''' </summary>
    Private Sub wsCalendar_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Static bResizing As Boolean
        Dim wdText As String
        Dim fmt As StringFormat = StringFormat.GenericTypographic
        Dim textSize As SizeF
        With Me
            If .mDoNotResize = False Then
                If bResizing = False Then
                    wdText = "00"
                    textSize = clsRtm.WSMeasureText(wdText, clsRtm.WSStandardFont, False)
                    bResizing = True
                    On Error Resume Next
                    .mTW = CInt(textSize.Width) + 2 * clsCommon.ScreenX
                    .mTH = CInt(textSize.Height)
                    .mLeftMargin = .mTW + 3
                    .lblBack.Height = .mTH + 3
                    .lblNext.Height = .mTH + 3
                    ' mTopMargin leaves room for the month combo, the today label and one text row
                    ' for the weekday headers.
                    .mTopMargin = .cboMonth.Height + .lblHeute.Height + .mTH + 5

                    .cboMonth.Location = New System.Drawing.Point(0, 0)
                    If .mSizeable = True Then
                        ' In sizeable mode 7 columns and 6 rows share the client area, each less 3
                        ' units of spacing. A height of 250 with mTopMargin 60 gives ((250 - 60 -
                        ' 5) \ 6) - 3 = 27.
                        .mCellWidth = ((.ClientRectangle.Width - .mLeftMargin - (2 * .mMARGIN)) \ 7) - 3
                        .mCellHeight = ((.ClientRectangle.Height - .mTopMargin - 2 - 3) \ 6) - 3
                    Else
                        ' In fixed mode each cell is one "00" text box, and the control resizes
                        ' itself to fit 6 rows and 7 columns.
                        .mCellWidth = .mTW * GRIDSIZE
                        .mCellHeight = .mTH * GRIDSIZE
                        .Height = .mTopMargin + ((6 * (.mCellHeight + 3)) + 3) + 2
                        .Width = .mLeftMargin + ((7 * (.mCellWidth + 3))) + (2 * .mMARGIN)
                    End If
                    ' The cell width is the bar length for prime time, so mMinPerPixel is
                    ' recomputed here; with the defaults and a width of 60 that is 599 \ 60 = 9.
                    .mPixelX = .mCellWidth
                    If .mPixelX > 0 Then
                        .mMinPerPixel = (.mPrimeTimeEnd - .mPrimeTimeStart) \ .mPixelX
                    End If
                    ' The month combo takes two thirds of the width and the year combo the rest.
                    ' The back and next labels are one character wide at the left and right edges,
                    ' and the today label fills the space between them.
                    .cboMonth.Width = (.ClientRectangle.Width * 2) \ 3
                    .cboYear.Location = New System.Drawing.Point(.cboMonth.Width, 0)
                    .cboYear.Size = New System.Drawing.Size(.ClientRectangle.Width - .cboMonth.Width, .cboYear.Height)
                    .lblBack.Location = New System.Drawing.Point(0, .cboMonth.Height)
                    .lblBack.Size = New System.Drawing.Size(clsRtm.WSMeasureText("0", Me.Font, False).Width, .lblBack.Height)
                    .lblNext.Location = New System.Drawing.Point(.ClientRectangle.Width - .lblBack.Width, .lblBack.Top)
                    .lblNext.Size = .lblBack.Size
                    .lblHeute.Location = New System.Drawing.Point(.lblBack.Right, .lblBack.Top)
                    .lblHeute.Width = .ClientRectangle.Width - (2 * .lblBack.Width)

                    ' The grid is redrawn with the new geometry.
                    .RefreshCalendar(0)

                    On Error GoTo 0
                    bResizing = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' The Graphics is dropped so the repaint triggered from Resize creates a new one.
    ''' mBoldFont is rebuilt from the new font.
    ''' </summary>
    Private Sub wsCalendar_FontChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.FontChanged
        If Not (Me.mGraphics Is Nothing) Then Me.mGraphics.Dispose()
        Me.mGraphics = Nothing
        If Not (Me.mBoldFont Is Nothing) Then Me.mBoldFont.Dispose()
        Me.mBoldFont = New Font(Me.Font, FontStyle.Bold)
        Me.cboMonth.Font = Me.Font
        ' Calling the Resize handler directly recomputes the text-based sizes from the new font,
        ' since the control's size need not change with the font.
        Me.wsCalendar_Resize(sender, e)
    End Sub

    Private Sub cboMonth_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMonth.TextChanged
        ' Index + 1 is the month number 1 to 12; ShownMonth has no equality check, so it runs its
        ' full path on each call.
        Me.ShownMonth = Me.cboMonth.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Key is the full keyData including modifier bits, so each case lists the combinations it
    ''' handles.
    ''' mActiveDay moves in its encoded form, and when a month boundary is crossed, CalcDate
    ''' recomputes the offsets for the new month.
    ''' </summary>
    Private Function ProcessKeys(ByVal msg As System.Windows.Forms.Message, ByVal Key As System.Windows.Forms.Keys) As Boolean
        With Me
            Dim bHandled As Boolean
            Dim idx As Integer
            ' Altes Datum
            .CalcDate()
            Select Case Key
                Case Is = Keys.Down  ' Key 40
                    If Key = Keys.Shift Then
                    Else
                        bHandled = True
                        ' Down moves one week while at least 7 days remain. Otherwise idx is the
                        ' number of days left in the month and the new day in the next month is 7
                        ' - idx, so day 28 of 31 gives idx 3 and day 4.
                        If .mActiveDay <= .mDayCount + .mStartPosMonth - 7 Then
                            .mActiveDay += 7
                        Else
                            idx = .mDayCount - .mActiveDay + .mStartPosMonth
                            ' December wraps to January of the next year, and the last year wraps
                            ' to the first.
                            If .mActiveMonth = 12 Then
                                .mActiveMonth = 1
                                If .mActiveYear < BISJAHR Then
                                    .ShownYear = .mActiveYear + 1
                                Else
                                    .ShownYear = VONJAHR
                                End If
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            Else
                                .mActiveMonth = .mActiveMonth + 1
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            End If
                            .CalcDate()
                            ' After CalcDate for the new month, the day is re-encoded with that
                            ' month's mStartPosMonth.
                            .mActiveDay = .mStartPosMonth + 7 - idx
                        End If
                    End If
                Case Is = Keys.Up  ' Key 38
                    If Key = Keys.Shift Then
                    Else
                        bHandled = True
                        ' Up moves one week when the day is above 7. Otherwise the day in the
                        ' previous month is that month's length minus 7 plus the old day, so day 3
                        ' with a 30-day previous month gives 26.
                        If .mActiveDay - .mStartPosMonth > 7 Then
                            .mActiveDay -= 7
                        Else
                            idx = .mActiveDay - .mStartPosMonth
                            If .mActiveMonth > 1 Then
                                .mActiveMonth -= 1
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            Else
                                .mActiveMonth = 12
                                ' In the first year the year is kept and the move goes to that
                                ' year's December; Left instead wraps to the last year.
                                If .mActiveYear > VONJAHR Then
                                    .ShownYear = .mActiveYear - 1
                                Else
                                    .mActiveYear = VONJAHR
                                End If
                                .cboYear.SelectedIndex = .mActiveYear - VONJAHR
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            End If
                            .CalcDate()
                            .mActiveDay = .mDayCount - 7 + idx + .mStartPosMonth
                        End If
                    End If
                Case Is = Keys.Right  ' Key 39
                    If Key = Keys.Shift Then
                    Else
                        bHandled = True
                        ' Right steps one day; past the last day it goes to day 1 of the next
                        ' month.
                        If .mActiveDay < .mDayCount + .mStartPosMonth Then
                            .mActiveDay += 1
                        Else
                            If .mActiveMonth < 12 Then
                                .mActiveMonth = .mActiveMonth + 1
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            Else
                                .mActiveMonth = 1
                                If .mActiveYear < BISJAHR Then
                                    .ShownYear = .mActiveYear + 1
                                Else
                                    .ShownYear = VONJAHR
                                End If
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            End If
                            .CalcDate()
                            .mActiveDay = .mStartPosMonth + 1
                        End If
                    End If
                Case Is = Keys.Left  ' Key 37
                    If Key = Keys.Shift Then
                    Else
                        bHandled = True
                        ' Left steps back one day; from day 1 it goes to the last day of the
                        ' previous month, and January of the first year wraps to December of the
                        ' last.
                        If .mActiveDay - .mStartPosMonth > 1 Then
                            .mActiveDay -= 1
                        Else
                            If .mActiveMonth = 1 Then
                                .mActiveMonth = 12
                                If .mActiveYear > VONJAHR Then
                                    .ShownYear = .mActiveYear - 1
                                Else
                                    .ShownYear = BISJAHR
                                End If
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            Else
                                .mActiveMonth -= 1
                                .cboMonth.SelectedIndex = .mActiveMonth - 1
                            End If
                            .CalcDate()
                            .mActiveDay = .mStartPosMonth + .mDayCount
                        End If
                    End If
                Case Is = Keys.Home, Is = (Keys.Home Or Keys.Control), Is = (Keys.Home Or Keys.Shift)  ' Key 36
                    If Key = Keys.Home Then
                        bHandled = True
                        ' Home selects day 1 of the shown month.
                        .mActiveDay = .mStartPosMonth + 1
                    ElseIf Key = (Keys.Home Or Keys.Control) Then
                        ' control:jeweils Januar+Tag1
                        bHandled = True
                        .mActiveMonth = 1
                        ' mActiveDay is encoded with the current month's offset before the combo
                        ' changes, so ShownMonth reads day index 1 and keeps it for January.
                        .mActiveDay = .mStartPosMonth + 1
                        .cboMonth.SelectedIndex = .mActiveMonth - 1
                    ElseIf Key = (Keys.Home Or Keys.Shift) Then
                        ' Heute
                        bHandled = True
                        ' Shift+Home selects today's month and day, and the year stays as shown.
                        ' The day is encoded after the combo change, once ShownMonth has set
                        ' mStartPosMonth for that month.
                        .mActiveMonth = clsRtm.IntVal(Mid(clsCommon.DA8, 4, 2))
                        .cboMonth.SelectedIndex = .mActiveMonth - 1
                        .mActiveDay = .mStartPosMonth + clsRtm.IntVal(Strings.Left(clsCommon.DA8, 2))
                    End If
                Case Is = Keys.End, Is = (Keys.End Or Keys.Control)  ' Key 35
                    If Key = Keys.End Then
                        ' Letzter Tag im Monat
                        bHandled = True
                        ' End selects the last day of the shown month.
                        .mActiveDay = .mDayCount + .mStartPosMonth
                    ElseIf Key = (Keys.End Or Keys.Control) Then
                        ' control:jeweils Dezember+Tag31
                        bHandled = True
                        .mActiveMonth = 12
                        .cboMonth.SelectedIndex = .mActiveMonth - 1
                        ' The combo change has already run ShownMonth for December, so mDayCount
                        ' here is 31.
                        .mActiveDay = .mDayCount + .mStartPosMonth
                    End If
                Case Is = Keys.PageDown, Is = (Keys.PageDown Or Keys.Control) ' Next, Key 34
                    ' PageDown and PageUp keep the day number across the move and clamp it to the
                    ' new month's length, so day 31 becomes 30 in a 30-day month; with Ctrl they
                    ' move a whole year, wrapping at the ends of the range.
                    idx = .mActiveDay - .mStartPosMonth
                    If Key = (Keys.PageDown Or Keys.Control) Then
                        bHandled = True
                        ' Control: Next Year
                        If .mActiveYear < BISJAHR Then
                            .ShownYear = .mActiveYear + 1
                        Else
                            .ShownYear = VONJAHR
                        End If
                    ElseIf Key = Keys.Shift Then
                        ' Shift: Next Wk
                    Else
                        bHandled = True
                        ' Next Month
                        If .mActiveMonth < 12 Then
                            .mActiveMonth = .mActiveMonth + 1
                        Else
                            .mActiveMonth = 1
                            If .mActiveYear < BISJAHR Then
                                .ShownYear = .mActiveYear + 1
                            Else
                                .ShownYear = VONJAHR
                            End If
                        End If
                    End If
                    If bHandled = True Then
                        ' Datum eintragen
                        .CalcDate()
                        .mActiveDay = idx + .mStartPosMonth
                        If .mActiveDay > .mStartPosMonth + .mDayCount Then
                            .mActiveDay = .mDayCount + .mStartPosMonth
                        End If
                        ' Setting the month combo last runs ShownMonth for the month just chosen.
                        .cboMonth.SelectedIndex = .mActiveMonth - 1
                    End If
                Case Is = Keys.PageUp, Is = (Keys.PageUp Or Keys.Control)  ' Key 33
                    idx = .mActiveDay - .mStartPosMonth
                    If Key = (Keys.PageUp Or Keys.Control) Then
                        bHandled = True
                        ' Control: Previous Year
                        If .mActiveYear > VONJAHR Then
                            .ShownYear = .mActiveYear - 1
                        Else
                            .ShownYear = BISJAHR
                        End If
                    ElseIf Key = Keys.Shift Then
                        ' Shift: Prev Wk
                    Else
                        bHandled = True
                        ' Previous Month
                        If .mActiveMonth > 1 Then
                            .mActiveMonth -= 1
                        Else
                            .mActiveMonth = 12
                            If .mActiveYear > VONJAHR Then
                                .ShownYear = .mActiveYear - 1
                            Else
                                .ShownYear = BISJAHR
                            End If
                        End If
                    End If
                    If bHandled = True Then
                        ' Datum eintragen
                        .CalcDate()
                        .mActiveDay = idx + .mStartPosMonth
                        If .mActiveDay > .mStartPosMonth + .mDayCount Then
                            .mActiveDay = .mDayCount + .mStartPosMonth
                        End If
                        .cboMonth.SelectedIndex = .mActiveMonth - 1
                    End If
            End Select
            ' Handled keys end by applying the new selection; other keys are passed on as KeyDown
            ' to the control's listeners.
            If bHandled = True Then
                ' Show active day
                .MarkActiveDay()
            Else
                Me.OnKeyDown(New KeyEventArgs(Key))
            End If
            Return bHandled
        End With
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Keys reach ProcessKeys before the normal key handling, and the base is asked only for
        ' keys that ProcessKeys did not handle.
        Return Me.ProcessKeys(msg, keyData) OrElse MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub wsCalendar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Every paint does a full repaint through RefreshCalendar, which draws with its own
        ' Graphics from CreateGraphics rather than the one in the paint arguments.
        Me.RefreshCalendar(0)
    End Sub

    Private Sub lblBack_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblBack.MouseEnter, lblNext.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub


    Private Sub lblBack_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblBack.MouseLeave, lblNext.MouseLeave, lblHeute.MouseLeave
        ' Leaving any of the three labels restores the cursor and drops the today label's tooltip.
        Me.Cursor = Cursors.Default
        Me.ToolTip.SetToolTip(Me.lblHeute, Nothing)
    End Sub

    Private Sub lblHeute_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHeute.MouseMove
        With Me.ToolTip
            .ToolTipTitle = Nothing
            .ToolTipIcon = ToolTipIcon.None
            ' The tooltip repeats the today label's text, which can be longer than the label
            ' shows.
            .SetToolTip(Me.lblHeute, Me.lblHeute.Text)
        End With
        ' The hand cursor appears only over the centred text: a label 200 wide with text 120 wide
        ' gives offX 40, so x from 40 to 160.
        Dim offX As Integer = (Me.lblHeute.Width - clsRtm.WSMeasureText(Me.lblHeute.Text, Me.Font, False).Width) \ 2
        With e
            If .X >= offX And .X <= (Me.lblHeute.Width - offX) Then
                Me.Cursor = Cursors.Hand
            Else
                Me.Cursor = Cursors.Default
            End If
        End With
    End Sub

    Private Sub cboMonth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMonth.SelectedIndexChanged
        ' Index changes go through the text-change handler, so both paths apply the month in the
        ' same way.
        Me.cboMonth_TextChanged(sender, e)
    End Sub

    Private Sub cboYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboYear.SelectedIndexChanged
        ' Same routing for the year combo.
        Me.cboYear_TextChanged(sender, e)
    End Sub

    Private Sub wsCalendar_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick

    End Sub

    Private Sub wsCalendar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

    End Sub

    Private Sub wsCalendar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp

    End Sub

    ''' <summary>
    ''' Updates the balloon tooltip for the day under the pointer. The Static bInMouseMove drops
    ''' re-entrant calls, iLastX and iLastY skip the work when the pointer has not moved, and the
    ''' base handler is called last in every case.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Static iLastX As Integer
        Static iLastY As Integer
        Static bInMouseMove As Boolean
        Dim iCol As Integer
        Dim iRow As Integer
        Dim iTag As Integer
        Dim iCount As Integer
        Dim sTitle As String = String.Empty
        Dim sText As String = String.Empty
        If Me.ToolTip IsNot Nothing Then
            If Not bInMouseMove Then
                bInMouseMove = True
                If iLastX <> e.X Or iLastY <> e.Y Then
                    iLastX = e.X
                    iLastY = e.Y
                    sTitle = Nothing
                    ' Unlike GetPositonFromXY, mMARGIN is not subtracted here. VB's \ truncates
                    ' toward zero, so points up to one cell left of mLeftMargin still give column
                    ' 0.
                    iCol = (iLastX - Me.mLeftMargin) \ (Me.mCellWidth + 3)
                    If iCol >= 0 And iCol <= 6 Then
                        If iLastY >= Me.mTopMargin Then
                            iRow = (iLastY - Me.mTopMargin) \ (Me.mCellHeight + 3)
                            If iRow >= 0 And iRow <= 5 Then
                                ' iTag turns the grid numbering back into a day number: with
                                ' mStartPosMonth 2, row 0 column 2 gives 1 and row 2 column 2
                                ' gives 15.
                                iTag = iRow * 7 + iCol - Me.mStartPosMonth + 1
                                If iTag > 0 And iTag <= Me.mDayCount Then
                                    With Me.mcolDays.Item(iTag)
                                        iCount = .TerminCount
                                        sText = .Text
                                    End With
                                    ' Mid from position 3 drops the first two characters of the
                                    ' joined names: {"", "A", "B"} joins to ", A, B" and yields
                                    ' "A, B".
                                    sTitle = Mid(Join(Me.mFeierTage.TagNamen(clsCommon.DToC(iTag, Me.mActiveMonth, Me.mActiveYear)), ", "), 3)
                                    ' One appointment adds "ein Termin" and more add the count
                                    ' with "Termine", each after any holiday names.
                                    If iCount = 1 Then
                                        If Len(sTitle) > 0 Then sTitle &= ", "
                                        sTitle &= "ein Termin"
                                    ElseIf iCount > 0 Then
                                        If Len(sTitle) > 0 Then sTitle &= ", "
                                        sTitle = sTitle & CStr(iCount) & " Termine"
                                    ElseIf Len(sTitle) = 0 Then
                                        ' Days with no holiday and no appointment show the
                                        ' weekday name, counted from Monday as in the
                                        ' header.
                                        sTitle = WeekdayName(iCol + 1, False, FirstDayOfWeek.Monday)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    With Me.ToolTip
                        .IsBalloon = True
                        If iCount > 0 Then
                            .ToolTipIcon = ToolTipIcon.Info
                        Else
                            .ToolTipIcon = ToolTipIcon.None
                        End If
                        ' With tooltip text from a scan, the title carries the date and sTitle
                        ' while the body lists the appointments; otherwise the title is the date
                        ' alone and sTitle becomes the body.
                        If Len(sText) > 0 Then
                            .ToolTipTitle = clsCommon.DateTo8(clsCommon.DToC(iTag, Me.mActiveMonth, Me.mActiveYear)) & " " & sTitle
                            .SetToolTip(Me, sText)
                        Else
                            .ToolTipTitle = clsCommon.DateTo8(clsCommon.DToC(iTag, Me.mActiveMonth, Me.mActiveYear))
                            .SetToolTip(Me, sTitle)
                        End If
                    End With
                End If
                bInMouseMove = False
            End If
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' A left click before the 1st steps back one month; this includes -1, the result for the
    ''' header row and the week-number strip. A click after the last day steps forward, and a day
    ''' cell becomes the selection. The combos do the stepping, so ShownMonth and ShownYear run as
    ''' for any other change, and at the first or last combo entry the click does nothing.
    ''' </summary>
    Private Sub wsCalendar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim dtDate As String
        Dim iPos As Integer = Me.GetPositonFromXY(e.X, e.Y)
        If e.Button = MouseButtons.Left Then
            With Me
                If iPos < .mStartPosMonth Then
                    If .cboMonth.SelectedIndex > 0 Then
                        .cboMonth.SelectedIndex -= 1
                    ElseIf .cboYear.SelectedIndex > 0 Then
                        .cboYear.SelectedIndex -= 1
                        .cboMonth.SelectedIndex = .cboMonth.Items.Count - 1
                    End If
                ElseIf iPos >= .mStartPosMonth + .mDayCount Then
                    If .cboMonth.SelectedIndex < 11 Then
                        .cboMonth.SelectedIndex += 1
                    ElseIf .cboYear.SelectedIndex < .cboYear.Items.Count - 1 Then
                        .cboYear.SelectedIndex += 1
                        .cboMonth.SelectedIndex = 0
                    End If
                Else
                    ' Grid positions are 0-based and mActiveDay is the 1-based position, hence the
                    ' + 1; the steps after it follow MarkActiveDay.
                    .mActiveDay = iPos + 1
                    dtDate = clsCommon.DToC(.mActiveDay - .mStartPosMonth, .mActiveMonth, .mActiveYear)
                    .RefreshMonthData()
                    .SelectDay(dtDate)
                    .RefreshCalendar(.mActiveDay - .mStartPosMonth)
                    .mPrevClicked = dtDate
                    .OnTextChanged(New EventArgs)
                End If
            End With
        End If
    End Sub

#Region "Properties"

    <Browsable(False)>
    Public ReadOnly Property WocheNr() As Integer
        Get
            ' Week number of the selected date.
            Return clsCommon.WeekNr(Me.Datum)
        End Get
    End Property

    <Browsable(False)>
    Public Property JulianDay() As Integer
        Get
            ' Reading recomputes the value from the selected date; writing converts the Julian
            ' number to a date string and applies it through SetDate.
            Me.mGetJulianDay = clsCommon.JulianDay(Me.Datum)
            Return Me.mGetJulianDay
        End Get
        Set(ByVal Value As Integer)
            Me.mGetJulianDay = Value
            Me.SetDate(clsCommon.Kalenderday(Me.mGetJulianDay))
        End Set
    End Property

    <Browsable(False)>
    Public Property Datum() As String
        Get
            ' Built from day, month and year on every read, so it tracks the selection; writing
            ' goes through SetDate, which ignores strings that are not 8 characters once the
            ' separator is removed.
            Me.mDatum = clsCommon.DToC(Me.ShownDay, Me.ShownMonth, Me.ShownYear)
            Return Me.mDatum
        End Get
        Set(ByVal Value As String)
            Me.mDatum = Value
            Me.SetDate(Me.mDatum)
        End Set
    End Property

    ''' <summary>
    ''' Text is the selected date, so the TextChanged raised by MarkActiveDay, by a mouse selection
    ''' and by the Terminkalender setter tells a host the selection may have changed.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Me.mText = Me.Datum
            Return Me.mText
        End Get
        Set(ByVal Value As String)
            Me.mText = Value
            Me.SetDate(Me.mText)
        End Set
    End Property

    <Browsable(False)>
    Public Property TagNr() As Integer
        Get
            Me.mTagNr = Me.ShownDay
            Return Me.mTagNr
        End Get
        Set(ByVal Value As Integer)
            Me.mTagNr = Value
            ' Values above the month length are clamped to the last day; ShownDay ignores 0 and
            ' negative values.
            If Me.mTagNr > Me.mDayCount Then Me.mTagNr = Me.mDayCount
            Me.ShownDay = Me.mTagNr
        End Set
    End Property

    <Browsable(False)>
    Public Property Monat() As Integer
        Get
            Me.mMonat = Me.mActiveMonth
            Return Me.mMonat
        End Get
        Set(ByVal Value As Integer)
            Me.mMonat = Value
            ' The month is clamped to 1 to 12 before it is compared and applied.
            If Me.mMonat < 1 Then
                Me.mMonat = 1
            ElseIf Me.mMonat > 12 Then
                Me.mMonat = 12
            End If
            If Me.mMonat <> Me.mActiveMonth Then
                Me.mActiveMonth = Me.mMonat
                ' Moving cboMonth raises SelectedIndexChanged, which runs ShownMonth once for
                ' the new month.
                Me.cboMonth.SelectedIndex = Me.mActiveMonth - 1
            End If
        End Set
    End Property

    <Browsable(False)>
    Public Property Jahr() As Integer
        Get
            Me.mJahr = Me.mActiveYear
            Return Me.mJahr
        End Get
        Set(ByVal Value As Integer)
            Me.mJahr = Value
            If Me.mJahr <> Me.mActiveYear Then
                ' The year is clamped to 1900 to 2100, and only when it differs from the shown
                ' year.
                If Me.mJahr > BISJAHR Then
                    Me.mJahr = BISJAHR
                ElseIf Me.mJahr < VONJAHR Then
                    Me.mJahr = VONJAHR
                End If
                Me.ShownYear = Me.mJahr
            End If
        End Set
    End Property

    Public Property PrimeTimeEnd() As Integer
        Get
            Return Me.mPrimeTimeEnd
        End Get
        Set(ByVal Value As Integer)
            Dim iOldEnd As Integer = Me.mPrimeTimeEnd
            Me.mPrimeTimeEnd = Value
            ' An end is used only when it lies after PrimeTimeStart and at most at 1440, the
            ' minutes in a day; a real change recomputes mMinPerPixel and repaints.
            If Me.mPrimeTimeEnd > Me.mPrimeTimeStart And Me.mPrimeTimeEnd <= 1440 Then
                If Me.mPrimeTimeEnd <> iOldEnd Then
                    If Me.mPixelX > 0 Then Me.mMinPerPixel = (Me.mPrimeTimeEnd - Me.mPrimeTimeStart) \ Me.mPixelX
                    Me.RefreshCalendar(0)
                End If
            End If
        End Set
    End Property

    Public Property PrimeTimeStart() As Integer
        Get
            Return Me.mPrimeTimeStart
        End Get
        Set(ByVal Value As Integer)
            Dim iOldStart As Integer = Me.mPrimeTimeStart
            Me.mPrimeTimeStart = Value
            ' A start is used only from 0 up to just below PrimeTimeEnd; a change recomputes
            ' mMinPerPixel in the same way and repaints.
            If Me.mPrimeTimeStart >= 0 And Me.mPrimeTimeStart < Me.PrimeTimeEnd Then
                If Me.mPrimeTimeStart <> iOldStart Then
                    If Me.mPixelX > 0 Then Me.mMinPerPixel = (Me.mPrimeTimeEnd - Me.mPrimeTimeStart) \ Me.mPixelX
                    Me.RefreshCalendar(0)
                End If
            End If
        End Set
    End Property

    Public Property ShowPrimeTime() As Boolean
        Get
            Return Me.mShowPrimeTime
        End Get
        Set(ByVal Value As Boolean)
            Me.mShowPrimeTime = Value
            ' Bars also need Sizeable and a cell at least twice the text height, which DrawDay
            ' checks during this repaint.
            Me.RefreshCalendar(0)
        End Set
    End Property

#Region "Indexer"
    ''' <summary>
    ''' Default indexer returning the stored appointments of day Tag. A day outside 1 to Count gives
    ''' Nothing, and an error while reading also leaves the result Nothing.
    ''' </summary>
    <Browsable(False)>
    Default Public ReadOnly Property Termine(ByVal Tag As Integer) As clsTermine
        Get
            With Me
                If Not (.mcolDays Is Nothing) Then
                    If Tag > 0 And Tag <= .mcolDays.Count Then
                        On Error Resume Next
                        Termine = .mcolDays.Item(Tag).Termine
                        On Error GoTo 0
                    End If
                End If
            End With
        End Get
    End Property

#End Region
    <Browsable(False)>
    Public Property Terminkalender() As clsTerminKalender
        Get
            Return Me.mKalender
        End Get
        Set(ByVal Value As clsTerminKalender)
            With Me
                .mKalender = Value
                ' Detaching stops any scan and clears the stored appointments of every day;
                ' attaching arms a scan that fills them.
                If .mKalender Is Nothing Then
                    .StopChecking()
                    Dim idx As Integer
                    With .mcolDays
                        For idx = 1 To .Count
                            .Item(idx).Termine = Nothing
                        Next
                    End With
                Else
                    .StartChecking()
                End If
                .OnTextChanged(New EventArgs)
            End With
        End Set
    End Property

    Public Property TerminEvents() As Boolean
        Get
            Return Me.mTerminEvents
        End Get
        Set(ByVal Value As Boolean)
            ' Only gates StartChecking; turning it off does not stop a scan that is already
            ' running or a tick that is pending.
            Me.mTerminEvents = Value
        End Set
    End Property

    Public Property Sizeable() As Boolean
        Get
            Return Me.mSizeable
        End Get
        Set(ByVal Value As Boolean)
            With Me
                ' Switching mode also switches the day alignment (right and top when sizeable,
                ' centred when fixed) and reruns the Resize layout. Leaving sizeable mode also
                ' drops the Graphics and repaints in full.
                If Value <> .mSizeable Then
                    .mSizeable = Value
                    If .mSizeable = True Then
                        .mDayAlign = &H2
                    Else
                        .mDayAlign = DAYALIGN
                    End If
                    .wsCalendar_Resize(Nothing, Nothing)
                    If .mSizeable = False Then
                        If Not (.mGraphics Is Nothing) Then
                            .mGraphics.Dispose()
                        End If
                        .mGraphics = Nothing
                        .RefreshCalendar(0)
                    End If
                End If
            End With
        End Set
    End Property

    Public Property WhiteBack() As Boolean
        Get
            Return Me.mWhiteBack
        End Get
        Set(ByVal Value As Boolean)
            Me.mWhiteBack = Value
            ' The colours are chosen the same way as in the constructor, then the control is
            ' repainted.
            FarbenWaehlen()
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>The back, highlight and shadow colours for a white or a button-coloured back.</summary>
    Private Sub FarbenWaehlen()
        If mWhiteBack = True Then
            BackColor = System.Drawing.SystemColors.Window
            mHighLight = System.Drawing.SystemColors.ControlDark
            mDarkShadow = System.Drawing.SystemColors.ControlDarkDark
        Else
            BackColor = System.Drawing.SystemColors.ButtonFace
            mHighLight = System.Drawing.SystemColors.ButtonHighlight
            mDarkShadow = System.Drawing.SystemColors.ButtonShadow
        End If
    End Sub

    Public Property GridLines() As Boolean
        Get
            Return Me.mGridLines
        End Get
        Set(ByVal Value As Boolean)
            Me.mGridLines = Value
            ' Invalidate leads to Paint, which repaints the whole grid with or without lines.
            Me.Invalidate()
        End Set
    End Property

    Public Property MaxTooltip() As Integer
        Get
            Return Me.mMaxTooltip
        End Get
        Set(ByVal Value As Integer)
            ' Takes effect the next time a scan or DayChanged builds tooltip text; nothing is
            ' redrawn.
            Me.mMaxTooltip = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Applies a year change; an unchanged year does nothing, which also stops the combo's change
    ''' event from looping back here. The day number is kept and clamped, so day 29 becomes 28 in a
    ''' 28-day February. Value must lie in 1900 to 2100, because it becomes the combo index.
    ''' </summary>
    Private Property ShownYear() As Integer
        Get
            Return Me.mActiveYear
        End Get
        Set(ByVal Value As Integer)
            With Me
                If .mActiveYear <> Value Then
                    ' The running scan is stopped first so it does not keep working on the old
                    ' year; StartChecking at the end arms a new one.
                    .StopChecking()
                    Dim idx As Integer = .mActiveDay - .mStartPosMonth
                    .mActiveYear = Value
                    .CalcDate()
                    .mActiveDay = idx + .mStartPosMonth
                    If .mActiveDay - .mStartPosMonth > .mDayCount Then
                        .mActiveDay = .mDayCount + .mStartPosMonth
                    End If
                    .RefreshMonthData()
                    .MarkActiveDay()
                    .cboYear.SelectedIndex = Value - VONJAHR
                    If .cboYear.Items.Count > 0 Then
                        .mActiveYear = CInt(.cboYear.Text)
                    End If
                    ' While YearChanged handlers run, TerminCount writes only flag mChangings
                    ' instead of repainting, and the full repaint below draws them.
                    .mInEvent = True
                    RaiseEvent YearChanged(.mActiveYear)
                    .mInEvent = False
                    .RefreshCalendar(0)
                    .StartChecking()
                End If
            End With

        End Set
    End Property

    ''' <summary>
    ''' Day number of the selection; setting accepts 1 to mDayCount and applies the day through
    ''' MarkActiveDay.
    ''' </summary>
    Private Property ShownDay() As Integer
        Get
            Return Me.mActiveDay - Me.mStartPosMonth
        End Get
        Set(ByVal Value As Integer)
            With Me
                If Value <= .mDayCount And Value > 0 Then
                    .CalcDate()
                    .mActiveDay = .mStartPosMonth + Value
                    .MarkActiveDay()
                End If
            End With
        End Set
    End Property

    ''' <summary>
    ''' Applies the month Value (1 to 12) as ShownYear does for the year, but without an equality
    ''' check. It repaints once before MonthChanged and again afterwards only if handlers changed
    ''' day counts in the meantime.
    ''' </summary>
    Private Property ShownMonth() As Integer
        Get
            Return Me.mActiveMonth
        End Get
        Set(ByVal Value As Integer)
            With Me
                .StopChecking()
                Dim idx As Integer = .mActiveDay - .mStartPosMonth
                .mActiveMonth = Value
                .CalcDate()
                .mActiveDay = idx + .mStartPosMonth
                If .mActiveDay - .mStartPosMonth > .mDayCount Then
                    .mActiveDay = .mDayCount + .mStartPosMonth
                End If
                .MarkActiveDay()
                .RefreshCalendar(0)
                .mInEvent = True
                RaiseEvent MonthChanged(.mActiveMonth)
                .mInEvent = False
                If .mChangings = True Then
                    .RefreshCalendar(0)
                End If
                .StartChecking()
            End With
        End Set
    End Property

    ''' <summary>
    ''' Appointment count of day Tag, or 0 for days outside 1 to Count. Setting it also sets Bold
    ''' when the count is above 0 and repaints that cell, except during a MonthChanged or
    ''' YearChanged handler, when it only flags mChangings.
    ''' </summary>
    Public Property TerminCount(ByVal Tag As Integer) As Integer
        Get
            If Tag > 0 And Tag <= Me.mcolDays.Count Then
                Return Me.mcolDays.Item(Tag).TerminCount
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            If Tag > 0 And Tag <= Me.mcolDays.Count Then
                With Me.mcolDays.Item(Tag)
                    .TerminCount = Value
                    .Bold = (Value > 0)
                End With
                If Me.mInEvent Then
                    Me.mChangings = True
                Else
                    Me.RefreshCalendar(Tag)
                End If
            End If
        End Set
    End Property

    Private Sub wsCalendar_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With Me
            ' Selectable lets the control itself take focus. The bold font is then made from the
            ' current font and the first scan is armed.
            .SetStyle(ControlStyles.Selectable, True)
            .mBoldFont = New Font(.Font, FontStyle.Bold)
            .mVisible = True
            .StartChecking()
        End With
    End Sub

    Private Sub cboMonth_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cboMonth.GotFocus
    End Sub

    Private Sub cboMonth_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cboMonth.LostFocus
    End Sub

    Private Sub cboMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMonth.Click
    End Sub

    Private Sub wsCalendar_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.GotFocus
    End Sub

    Private Sub wsCalendar_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LostFocus
    End Sub

End Class
