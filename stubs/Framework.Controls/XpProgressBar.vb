' Stand-in for the XpProgressBar control of Framework.Controls, which no package registry
' serves: a progress bar drawn as a gradient between two colours, with its text on top.
Imports System.Drawing.Drawing2D

Namespace Framework.Controls

    ''' <summary>
    ''' Paints a bar whose filled width is the share of Position between PositionMin and
    ''' PositionMax, clamped to 0–1 and 0 when that range is empty, with a linear gradient from
    ''' ColorBarBorder to ColorBarCenter that runs back to the border colour for VerticalCenter,
    ''' HorizontalCenter and Diagonal. With SteepDistance above 0 the fill is cut into blocks
    ''' SteepWidth wide, at least 1. A gray frame and the Text, centred on one line, are drawn on
    ''' top, and each property setter repaints.
    ''' </summary>
    Public Enum GradientMode
        Vertical
        VerticalCenter
        Horizontal
        HorizontalCenter
        Diagonal
    End Enum

    Public Class XpProgressBar
        Inherits Control

        Private mPositionMin As Integer = 0
        Private mPositionMax As Integer = 100
        Private mPosition As Integer = 0
        Private mSteepDistance As Integer = 2
        Private mSteepWidth As Integer = 6
        Private mGradientStyle As GradientMode = GradientMode.VerticalCenter
        Private mColorBarBorder As Color = Color.FromArgb(170, 240, 170)
        Private mColorBarCenter As Color = Color.FromArgb(10, 150, 10)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            Height = 20
            BackColor = Color.White
        End Sub

        Public Property PositionMin As Integer
            Get
                Return mPositionMin
            End Get
            Set(value As Integer)
                mPositionMin = value
                Invalidate()
            End Set
        End Property

        Public Property PositionMax As Integer
            Get
                Return mPositionMax
            End Get
            Set(value As Integer)
                mPositionMax = value
                Invalidate()
            End Set
        End Property

        Public Property Position As Integer
            Get
                Return mPosition
            End Get
            Set(value As Integer)
                mPosition = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Gap between the blocks of the bar; 0 draws one solid bar.</summary>
        Public Property SteepDistance As Integer
            Get
                Return mSteepDistance
            End Get
            Set(value As Integer)
                mSteepDistance = value
                Invalidate()
            End Set
        End Property

        Public Property SteepWidth As Integer
            Get
                Return mSteepWidth
            End Get
            Set(value As Integer)
                mSteepWidth = Math.Max(1, value)
                Invalidate()
            End Set
        End Property

        Public Property GradientStyle As GradientMode
            Get
                Return mGradientStyle
            End Get
            Set(value As GradientMode)
                mGradientStyle = value
                Invalidate()
            End Set
        End Property

        Public Property ColorBarBorder As Color
            Get
                Return mColorBarBorder
            End Get
            Set(value As Color)
                mColorBarBorder = value
                Invalidate()
            End Set
        End Property

        Public Property ColorBarCenter As Color
            Get
                Return mColorBarCenter
            End Get
            Set(value As Color)
                mColorBarCenter = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            Dim Inner As New Rectangle(1, 1, Width - 3, Height - 3)
            g.Clear(BackColor)
            Dim Range = mPositionMax - mPositionMin
            Dim Share As Double = If(Range <= 0, 0, Math.Min(1.0, Math.Max(0.0, (mPosition - mPositionMin) / Range)))
            Dim Filled = CInt(Inner.Width * Share)
            If Filled > 0 AndAlso Inner.Height > 0 Then
                Dim Full As Rectangle = Inner
                Dim Angle As Single = If(mGradientStyle = GradientMode.Horizontal OrElse mGradientStyle = GradientMode.HorizontalCenter, 0.0F, If(mGradientStyle = GradientMode.Diagonal, 45.0F, 90.0F))
                Using Brush As New LinearGradientBrush(Full, mColorBarBorder, mColorBarCenter, Angle)
                    If mGradientStyle <> GradientMode.Horizontal AndAlso mGradientStyle <> GradientMode.Vertical Then
                        Dim Blend As New ColorBlend(3)
                        Blend.Colors = {mColorBarBorder, mColorBarCenter, mColorBarBorder}
                        Blend.Positions = {0.0F, 0.5F, 1.0F}
                        Brush.InterpolationColors = Blend
                    End If
                    If mSteepDistance <= 0 Then
                        g.FillRectangle(Brush, New Rectangle(Inner.X, Inner.Y, Filled, Inner.Height))
                    Else
                        Dim X = Inner.X
                        While X < Inner.X + Filled
                            g.FillRectangle(Brush, New Rectangle(X, Inner.Y, Math.Min(mSteepWidth, Inner.X + Filled - X), Inner.Height))
                            X += mSteepWidth + mSteepDistance
                        End While
                    End If
                End Using
            End If
            g.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1)
            If Text <> "" Then
                TextRenderer.DrawText(g, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            End If
        End Sub
    End Class
End Namespace
