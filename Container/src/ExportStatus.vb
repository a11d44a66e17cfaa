' Draws a text-and-graphics status report for an export run, built entirely from public fields
' that other code sets before the control repaints. The Paint handler does all the work. It lays
' out a progress block on the left with two bars, then a counters column at x=300 that starts
' again from the top. Below both it draws side-by-side source and destination statistics, then
' sets the control's own height to fit what it drew. The constructor must run first, because Paint
' depends on the fonts it builds. An exception during painting is logged and raises PaintFailure
' only the first time.
Imports MigrationMaster
Imports GarbageCollecter
Imports System.Drawing
Imports System.Windows.Forms
Imports FIlEInspector

Public Class ExportStatus

    ''' <summary>
    ''' Paint splits both strings into rows at line breaks and draws one row per line, so the
    ''' default "N/A" shows as a single row.
    ''' </summary>
    Public SourceStats As String = "N/A"
    Public DestStats As String = "N/A"
    Public StartTime As Date
    Public NonImageConverted As Integer = 0
    Public PagesConverted As Integer = 0
    Public PagesEnhanced As Integer = 0
    Public TotalEnhancements As Integer = 0
    Public DocsSkippedViaHistory As Integer = 0
    Public DocsSkippedViaError As Integer = 0
    Public TotalDocsProcessed As Integer = 0
    Public TotalPagesProcessed As Integer = 0
    Public Exceptions As Integer = 0
    Public TotalDocs As Long = 0
    Public TotalPages As Long = 0
    ''' <summary>
    ''' ExportProgress is measured against TotalDocs for the first bar, and RecordStatus against
    ''' TotalPages for the second.
    ''' </summary>
    Public ExportProgress As Long = 0
    Public RecordStatus As Long = 0
    Public HistoryRecordCount As Long = 0
    Public CurrentStage As String
    Public AvgExportTime As Single
    ''' <summary>
    ''' If this is left at Date.MinValue, Paint prints the "Unable to compute" message instead of a
    ''' time.
    ''' </summary>
    Public EstimatedEndTime As Date
    Public DocsPerMin As Single
    Public PagesPerMin As Single
    Public GCSize As Integer = 0
    Public DoingMedia As Boolean = False
    Public MediaSize As Double = 0
    Public MediaID As Integer = 0

    ''' <summary>
    ''' This is set by the first paint exception and never cleared here, so later failures are
    ''' neither logged nor raised as events.
    ''' </summary>
    Private LoggedPaintFailure As Boolean = False
    'File A RedMine if these fail to render
    Public Event PaintFailure()

#Region "   Properties  "

    ''' <summary>
    ''' Lets callers check whether any paint has thrown since the control was created.
    ''' </summary>
    ReadOnly Property HadPaintFailure() As Boolean
        Get
            Return LoggedPaintFailure
        End Get
    End Property
#End Region
#Region "Definitions"
    ''' <summary>
    ''' HeadingFont and BoldFont are built in the constructor from the control's Font. BodyFont is that Font
    ''' object itself.
    ''' </summary>
    Dim HeadingFont, BoldFont, BodyFont As Font
    ''' <summary>
    ''' The 2-pixel blue pen draws the horizontal rules and the vertical divider around the stats
    ''' section.
    ''' </summary>
    Dim LinePen = New Pen(Color.Blue, 2)
#End Region

    ''' <summary>
    ''' The layout is a running CurrentHeight that each row advances. It is reset twice to build
    ''' columns: once to 0 for the counters column, then to DestStartHeight for the source and
    ''' destination stats.
    ''' </summary>
    Private Sub ExportStatus_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' One row step is the body font height plus 2 pixels. Gaps are drawn as multiples of it,
        ' such as 1.5, 1.2 and 0.5.
        Dim Offset As Integer = BodyFont.Height + 2
        Dim CurrentHeight As Integer = 0
        Dim DestStartHeight As Integer = 0
        Dim SectionEndHeight As Integer = 0
        Dim g As Graphics

        Try
            g = e.Graphics
            g.Clear(Color.White)
            g.DrawString("Migration Master Export Status", HeadingFont, Brushes.DarkBlue, 1, CurrentHeight)
            ' The heading advances a fixed 16 pixels rather than Offset.
            CurrentHeight = CurrentHeight + 16

            'Put in "currently" line
            g.DrawString("Currently " & CurrentStage, BoldFont, Brushes.Black, 10, CurrentHeight)
            CurrentHeight = CInt(CurrentHeight + Offset * 1.5)


            g.DrawString("Started at " & StartTime.ToShortDateString & " " & StartTime.ToLongTimeString, BodyFont, Brushes.Black, 10, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset

            If EstimatedEndTime <> Date.MinValue Then
                g.DrawString("Should Finish Around " & EstimatedEndTime.ToShortDateString & " " & EstimatedEndTime.ToLongTimeString, BodyFont, Brushes.Black, 10, CurrentHeight)
            Else
                g.DrawString("Unable to compute estimated end time.", BodyFont, Brushes.Black, 10, CurrentHeight)
            End If
            CurrentHeight = CInt(CurrentHeight + Offset * 1.5)

            Dim PercentComplete As Single
            ' With no total, the guard shows 0.00% and no fill, instead of the NaN or Infinity
            ' that Double division by zero would give.
            If TotalDocs > 0 Then
                PercentComplete = CSng((ExportProgress / TotalDocs) * 100)
            Else
                PercentComplete = 0
            End If
            g.DrawString("Processing Result " & ExportProgress.ToString("#,##0") & " of " & TotalDocs.ToString("#,##0") & _
                         "  (" & PercentComplete.ToString("0.00") & "%)", BodyFont, Brushes.Black, 10, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset
            ' The outline is 200x10. A partial fill is 194 pixels scaled by percent. For example,
            ' 25% gives CInt(48.5) = 48, because CInt rounds halves to even. At 100% or more, the
            ' whole outline box is filled, so overshoot never draws past it.
            g.DrawRectangle(Pens.Black, New Rectangle(20, CurrentHeight, 200, 10))
            If PercentComplete > 0 And PercentComplete < 100 Then
                Dim myRectangle As New Rectangle(21, CurrentHeight + 1, CInt(194 * (PercentComplete / 100)), 9)
                g.FillRectangle(Brushes.Blue, myRectangle)
                myRectangle = Nothing
            ElseIf PercentComplete >= 100 Then
                Dim myRectangle As New Rectangle(20, CurrentHeight, 200, 10)
                g.FillRectangle(Brushes.Blue, myRectangle)
                myRectangle = Nothing
            End If
            CurrentHeight = CurrentHeight + Offset

            ' PercentComplete is reused here for pages, with the same zero guard.
            If TotalPages > 0 Then
                PercentComplete = CSng((RecordStatus / TotalPages) * 100)
            Else
                PercentComplete = 0
            End If
            g.DrawString("Processing Page " & RecordStatus.ToString("#,##0") & " of " & TotalPages.ToString("#,##0") & _
                         "  (" & PercentComplete.ToString("0.00") & "%)", BodyFont, Brushes.Black, 10, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset

            g.DrawRectangle(Pens.Black, New Rectangle(20, CurrentHeight, 200, 10))
            If PercentComplete > 0 And PercentComplete < 100 Then
                Dim myRectangle As New Rectangle(21, CurrentHeight + 1, CInt(194 * (PercentComplete / 100)), 9)
                g.FillRectangle(Brushes.Blue, myRectangle)
                myRectangle = Nothing
            ElseIf PercentComplete >= 100 Then
                Dim myRectangle As New Rectangle(20, CurrentHeight, 200, 10)
                g.FillRectangle(Brushes.Blue, myRectangle)
                myRectangle = Nothing
            End If
            CurrentHeight = CurrentHeight + Offset
            ' DestStartHeight remembers where the left progress block ended. Resetting
            ' CurrentHeight to 0 puts the counters column at x=300 beside it, starting at the top.
            DestStartHeight = CurrentHeight
            CurrentHeight = 0


            g.DrawString("Total Docs Processed: " & TotalDocsProcessed.ToString("#,##0"), HeadingFont, Brushes.DarkBlue, 300, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset

            g.DrawString("Total Images Processed: " & TotalPagesProcessed.ToString("#,##0"), HeadingFont, Brushes.DarkBlue, 300, CurrentHeight)
            CurrentHeight = CInt(CurrentHeight + (Offset * 1.2))

            g.DrawString("Docs per Minute: " & DocsPerMin.ToString("#,##0.00") & "  - Pages: " & PagesPerMin.ToString("#,##0"), BodyFont, Brushes.DarkBlue, 300, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset

            ' The displayed figure is the sum of page and non-image conversions.
            g.DrawString("Files Converted: " & (PagesConverted + NonImageConverted).ToString("#,##0"), BodyFont, Brushes.Black, 300, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset

            g.DrawString("Image Enhancements Ran: " & PagesEnhanced.ToString("#,##0"), BodyFont, Brushes.Black, 300, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset


            ' Both branches draw the same text. Only the colour differs: dark orange once any
            ' document was skipped by history.
            If DocsSkippedViaHistory = 0 Then
                g.DrawString("Skipped Due to History: " & DocsSkippedViaHistory.ToString("#,##0"), BodyFont, Brushes.Black, 300, CurrentHeight)
                CurrentHeight = CurrentHeight + Offset
            Else
                g.DrawString("Skipped Due to History: " & DocsSkippedViaHistory.ToString("#,##0"), BodyFont, Brushes.DarkOrange, 300, CurrentHeight)
                CurrentHeight = CurrentHeight + Offset
            End If

            If DocsSkippedViaError > 0 Then
                g.DrawString("Skipped Due to Error: " & DocsSkippedViaError.ToString("#,##0"), BoldFont, Brushes.Red, 300, CurrentHeight)
            Else
                g.DrawString("Skipped Due to Error: " & DocsSkippedViaError.ToString("#,##0"), BodyFont, Brushes.Black, 300, CurrentHeight)
            End If
            CurrentHeight = CurrentHeight + Offset


            If Exceptions > 0 Then
                g.DrawString("Exceptions: " & Exceptions.ToString("#,##0"), BoldFont, Brushes.Red, 300, CurrentHeight)
            Else
                g.DrawString("Exceptions: " & Exceptions.ToString("#,##0"), BodyFont, Brushes.Black, 300, CurrentHeight)
            End If
            CurrentHeight = CurrentHeight + Offset

            ' The row shows FileCount from the shared clsStartup.myGc when it is set, and a
            ' placeholder otherwise.
            If Not clsStartup.myGc Is Nothing Then
                g.DrawString("GC File Count: " & clsStartup.myGc.FileCount.ToString("#,##0"), BodyFont, Brushes.DarkGray, 300, CurrentHeight)
            Else
                g.DrawString("GC not loaded. ", BodyFont, Brushes.DarkGray, 300, CurrentHeight)
            End If

            ' The stats section starts below the left block's bottom. The height reached by the
            ' counters column is not taken into account.
            CurrentHeight = DestStartHeight

            g.DrawLine(LinePen, 0, CurrentHeight, Me.Width, CurrentHeight)

            'Build column height requirements
            CurrentHeight = CInt(CurrentHeight + Offset / 2)

            'figure out which side has more lines
            Dim lines As Integer = ((SourceStats.Split(vbCrLf).Length) * Offset)

            ' lines is the height budget for the source heading rectangle. For example, with
            ' Offset 15, three source rows give 45. Four destination rows give 4*15+2 = 62, which
            ' is more than 45, so lines becomes (4+2)*15 = 90.
            If (((DestStats.Split(vbCrLf).Length)) * Offset) + 2 > lines Then
                lines = (((DestStats.Split(vbCrLf).Length)) + 2) * Offset
            End If
            'BUILD SOURCE SIDE
            Dim r As New Rectangle((1), CInt(CurrentHeight - (Offset / 2)), 285, CInt(lines + 5 + (Offset / 2)))
            ' Drawing into a 285-wide rectangle keeps the heading to the left of the divider at
            ' x=290.
            g.DrawString("Current Source Stats:", HeadingFont, Brushes.DarkBlue, r)

            'Build column height requirements
            CurrentHeight = CInt(CurrentHeight + (Offset * 1.5))

            'MOVE THROUGH SOURCE Stats
            For Each s As String In SourceStats.Split(vbCrLf)
                ' A segment can keep a leading line feed from the line break it was split at.
                ' Trimming it stops that character from being drawn at the start of the row.
                s = s.TrimStart(vbLf)

                g.DrawString(s, BodyFont, Brushes.Black, 10, CurrentHeight)
                CurrentHeight = CurrentHeight + Offset
            Next
            r = Nothing

            'NOW BUILD DESTINATION SIDE
            SectionEndHeight = CurrentHeight
            ' The destination column restarts at the same top as the source column, with its
            ' heading at x=300 and rows indented to x=310.
            CurrentHeight = DestStartHeight


            g.DrawString("Current Destination Stats:", HeadingFont, Brushes.DarkBlue, 300, CurrentHeight)
            CurrentHeight = CInt(CurrentHeight + (Offset * 1.5))

            'Move through
            For Each d As String In DestStats.Split(vbCrLf)
                d = d.TrimStart(vbLf)
                g.DrawString(d, BodyFont, Brushes.Black, 310, CurrentHeight)
                CurrentHeight = CurrentHeight + Offset
            Next d

            ' SectionEndHeight becomes the bottom of whichever column is taller, so the closing
            ' rule and divider span both columns.
            If CurrentHeight > SectionEndHeight Then SectionEndHeight = CurrentHeight
            CurrentHeight = SectionEndHeight

            g.DrawLine(LinePen, 0, CurrentHeight, Me.Width, CurrentHeight)
            ' The vertical divider sits between the source column (under 290) and the destination
            ' column (from 300).
            g.DrawLine(LinePen, 290, DestStartHeight, 290, CurrentHeight)
            CurrentHeight = CInt(CurrentHeight + (Offset / 2))
            g.DrawString("This report was last updated at " & Now.ToShortDateString & " " & Now.ToLongTimeString, BodyFont, Brushes.DarkBlue, 1, CurrentHeight)
            CurrentHeight = CurrentHeight + Offset
            ' The control resizes itself to the drawn content on every paint. Changing the number
            ' of stats rows therefore changes its height.
            Me.Height = CurrentHeight
            g = Nothing
        Catch ex As Exception
            ' The flag makes sure a paint that fails on every repaint logs and signals only once.
            If Not LoggedPaintFailure Then
                clsStartup.LogEvent("Failed to update status window. Error=" & ex.Message, clsStartup.LogLevel.ErrorOnly)
                LoggedPaintFailure = True
                RaiseEvent PaintFailure()
            End If
        End Try
    End Sub

    Private Sub ExportStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The fonts are derived after InitializeComponent, from the Font in effect at that moment. A
    ''' later Font change does not reach HeadingFont or BoldFont.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        'Set up fonts
        HeadingFont = New Font(Font.Name, 10, FontStyle.Bold)
        ' BoldFont keeps the control font's size, unlike HeadingFont, which is fixed at 10 points
        ' bold.
        BoldFont = New Font(Font, FontStyle.Bold)
        BodyFont = Font
    End Sub
End Class
