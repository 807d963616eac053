' Stand-in for the Pabo.Calendar MonthCalendar control, which no package registry serves: a
' month view with week numbers, a header to step through the months, one selected day, and
' date items that mark days bold, with a background colour or an image.
Imports System.Globalization

Namespace Pabo.Calendar

    ''' <summary>
    ''' Lays out a grid of 42 days, six weeks, starting on the Monday on or before the 1st of
    ''' ActiveMonth. The grid sits below a header and a weekday row and right of an optional column
    ''' of week numbers, which count FirstFourDayWeek weeks starting on Monday, and each cell gets
    ''' an equal share of the space left. For each day, painting draws the background, the image (at
    ''' most 16 pixels) and the bold flag of every DateItem on that date. It then draws the
    ''' translucent Selected colours, or the Focus ones for the day under the mouse, and greys days
    ''' outside the month. A click in the header's left or right square steps the month. A click on
    ''' a day from MinDate to MaxDate replaces the single selected date through SelectDate, which
    ''' also moves ActiveMonth, and raises DayClick.
    ''' </summary>
    Public Class DayClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property [Date] As Date
        Public Sub New(mDate As Date)
            [Date] = mDate
        End Sub
    End Class

    Public Class DateItem
        Public Property [Date] As Date
        Public Property Text As String = ""
        Public Property BackColor1 As Color = Color.Empty
        Public Property Image As Image
        Public Property BoldedDate As Boolean
    End Class

    Public Class ActiveMonth
        Public Property Month As Integer = Today.Month
        Public Property Year As Integer = Today.Year
    End Class

    Public Class HeaderProperties
        Public Property BackColor1 As Color = Color.SteelBlue
        Public Property Font As Font = New Font("Arial", 10, FontStyle.Bold)
        Public Property TextColor As Color = Color.White
    End Class

    Public Class FooterProperties
        Public Property Font As Font = New Font("Arial", 8)
    End Class

    Public Class TextProperties
        Public Property Font As Font = New Font("Arial", 8)
        Public Property TextColor As Color = Color.Gray
    End Class

    Public Class StateColors
        Public Property BackColor As Color = Color.LightSteelBlue
        Public Property Border As Color = Color.SteelBlue
    End Class

    Public Class MonthColors
        Public Property Focus As New StateColors
        Public Property Selected As New StateColors
    End Class

    Public Class MonthProperties
        Public Property BackgroundImage As Image
        Public Property Colors As New MonthColors
        Public Property DateFont As Font = New Font("Arial", 10)
        Public Property TextFont As Font = New Font("Arial", 8)
    End Class

    Public Class MonthCalendar
        Inherits Control

        Public Event DayClick(sender As Object, e As DayClickEventArgs)

        Public Property ActiveMonth As New ActiveMonth
        Public Property BorderColor As Color = Color.Gray
        Public Property Culture As CultureInfo = CultureInfo.CurrentCulture
        Public Property Footer As New FooterProperties
        Public Property Header As New HeaderProperties
        Public Property ImageList As ImageList
        Public Property MaxDate As Date = Date.MaxValue
        Public Property MinDate As Date = Date.MinValue
        Public Property Month As New MonthProperties
        Public Property ShowWeeknumbers As Boolean
        Public Property Weekdays As New TextProperties
        Public Property Weeknumbers As New TextProperties
        Public ReadOnly Property SelectedDates As New List(Of Date)

        Private ReadOnly mItems As New List(Of DateItem)
        Private mFocus As Date = Date.MinValue

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub SelectDate(mDate As Date)
            SelectedDates.Clear()
            SelectedDates.Add(mDate.Date)
            ActiveMonth.Month = mDate.Month
            ActiveMonth.Year = mDate.Year
            Invalidate()
        End Sub

        Public Sub ResetDateInfo()
            mItems.Clear()
            Invalidate()
        End Sub

        Public Sub AddDateInfo(Item As DateItem)
            mItems.Add(Item)
            Invalidate()
        End Sub

        Public Sub AddDateInfo(Items As DateItem())
            mItems.AddRange(Items)
            Invalidate()
        End Sub

        Private ReadOnly Property HeaderHeight As Integer
            Get
                Return Header.Font.Height + 8
            End Get
        End Property

        Private ReadOnly Property WeekdayHeight As Integer
            Get
                Return Weekdays.Font.Height + 4
            End Get
        End Property

        Private ReadOnly Property WeeknumberWidth As Integer
            Get
                Return If(ShowWeeknumbers, Weeknumbers.Font.Height * 2, 0)
            End Get
        End Property

        ''' <summary>The first day shown: the Monday on or before the 1st of the active month.</summary>
        Private Function FirstShownDay() As Date
            Dim First As New Date(ActiveMonth.Year, ActiveMonth.Month, 1)
            Return First.AddDays(-((CInt(First.DayOfWeek) + 6) Mod 7))
        End Function

        Private Function DayRectangle(Index As Integer) As Rectangle
            Dim CellWidth = (Width - WeeknumberWidth) \ 7
            Dim CellHeight = (Height - HeaderHeight - WeekdayHeight) \ 6
            Return New Rectangle(WeeknumberWidth + (Index Mod 7) * CellWidth, HeaderHeight + WeekdayHeight + (Index \ 7) * CellHeight, CellWidth, CellHeight)
        End Function

        Private Function DayAt(Location As Point) As Date
            For Index = 0 To 41
                If DayRectangle(Index).Contains(Location) Then Return FirstShownDay().AddDays(Index)
            Next
            Return Date.MinValue
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            Dim HeaderRect As New Rectangle(0, 0, Width, HeaderHeight)
            Using HeaderBrush As New SolidBrush(Header.BackColor1)
                g.FillRectangle(HeaderBrush, HeaderRect)
            End Using
            Dim Title = New Date(ActiveMonth.Year, ActiveMonth.Month, 1).ToString("MMMM yyyy", Culture)
            TextRenderer.DrawText(g, "<", Header.Font, New Rectangle(0, 0, HeaderHeight, HeaderHeight), Header.TextColor)
            TextRenderer.DrawText(g, Title, Header.Font, HeaderRect, Header.TextColor)
            TextRenderer.DrawText(g, ">", Header.Font, New Rectangle(Width - HeaderHeight, 0, HeaderHeight, HeaderHeight), Header.TextColor)

            For Column = 0 To 6
                Dim Rect = DayRectangle(Column)
                Dim Name = Culture.DateTimeFormat.AbbreviatedDayNames((Column + 1) Mod 7)
                TextRenderer.DrawText(g, Name, Weekdays.Font, New Rectangle(Rect.X, HeaderHeight, Rect.Width, WeekdayHeight), Weekdays.TextColor)
            Next

            Dim First = FirstShownDay()
            For Index = 0 To 41
                Dim Day = First.AddDays(Index)
                Dim Rect = DayRectangle(Index)
                If ShowWeeknumbers AndAlso Index Mod 7 = 0 Then
                    Dim Week = Culture.Calendar.GetWeekOfYear(Day, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
                    TextRenderer.DrawText(g, CStr(Week), Weeknumbers.Font, New Rectangle(0, Rect.Y, WeeknumberWidth, Rect.Height), Weeknumbers.TextColor)
                End If
                Dim Bold = False
                For Each Item In mItems
                    If Item.Date.Date <> Day Then Continue For
                    If Item.BackColor1 <> Color.Empty Then
                        Using ItemBrush As New SolidBrush(Item.BackColor1)
                            g.FillRectangle(ItemBrush, Rect)
                        End Using
                    End If
                    If Item.Image IsNot Nothing Then g.DrawImage(Item.Image, Rect.X + 1, Rect.Y + 1, Math.Min(16, Rect.Width \ 2), Math.Min(16, Rect.Height \ 2))
                    If Item.BoldedDate Then Bold = True
                Next
                Dim State As StateColors = Nothing
                If SelectedDates.Contains(Day) Then
                    State = Month.Colors.Selected
                ElseIf Day = mFocus Then
                    State = Month.Colors.Focus
                End If
                If State IsNot Nothing Then
                    Using StateBrush As New SolidBrush(Color.FromArgb(160, State.BackColor)), StatePen As New Pen(State.Border)
                        g.FillRectangle(StateBrush, Rect)
                        g.DrawRectangle(StatePen, Rect.X, Rect.Y, Rect.Width - 1, Rect.Height - 1)
                    End Using
                End If
                Dim TextColor = If(Day.Month = ActiveMonth.Month, ForeColor, Color.LightGray)
                Using DayFont As New Font(Month.DateFont, If(Bold, FontStyle.Bold, FontStyle.Regular))
                    TextRenderer.DrawText(g, CStr(Day.Day), DayFont, Rect, TextColor)
                End Using
            Next
            Using BorderPen As New Pen(BorderColor)
                g.DrawRectangle(BorderPen, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim Day = DayAt(e.Location)
            If Day <> mFocus Then
                mFocus = Day
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Y < HeaderHeight Then
                Dim Shown As New Date(ActiveMonth.Year, ActiveMonth.Month, 1)
                If e.X < HeaderHeight Then Shown = Shown.AddMonths(-1)
                If e.X > Width - HeaderHeight Then Shown = Shown.AddMonths(1)
                ActiveMonth.Month = Shown.Month
                ActiveMonth.Year = Shown.Year
                Invalidate()
                Return
            End If
            Dim Day = DayAt(e.Location)
            If Day = Date.MinValue OrElse Day < MinDate.Date OrElse Day > MaxDate.Date Then Return
            SelectDate(Day)
            RaiseEvent DayClick(Me, New DayClickEventArgs(Day))
        End Sub
    End Class
End Namespace
