''' <summary>
''' Paints a flat horizontal progress bar. OnPaint fills a strip proportional to Value over Maximum
''' inside a one-pixel border and centres the percentage, or shows a pale background with "0 %" when
''' Value is zero. The colour and Value setters call Invalidate so the next paint shows the change,
''' and the Value and Maximum setters refuse input that would put Value above Maximum.
''' </summary>
Public Class GeTTProgressBar
    Inherits Control

    Private _BorderColor As Color = Color.FromArgb(188, 188, 188)
    Public Property BorderColor As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
            Invalidate()
        End Set
    End Property

    Private _ProgressColor As Color = Color.FromArgb(3, 176, 37)
    Public Property ProgressColor As Color
        Get
            Return _ProgressColor
        End Get
        Set(ByVal value As Color)
            _ProgressColor = value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        ' UserPaint hands all drawing to OnPaint, and double buffering stops flicker from the
        ' frequent repaints during an upload.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint, True)
        DoubleBuffered = True
        Size = New Size(7, 50)
    End Sub

    Private _Val As Integer = 0
    Property Value() As Integer
        Get
            Return _Val
        End Get
        Set(ByVal v As Integer)
            ' A value above Maximum is dropped silently, but the control still repaints; negative
            ' values are accepted.
            If Not v > _Max Then _Val = v
            Invalidate()
        End Set
    End Property

    Private _Max As Integer = 100
    Property Maximum() As Integer
        Get
            Return _Max
        End Get
        Set(ByVal v As Integer)
            If Not v < _Val Then _Max = v
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim G As Graphics = e.Graphics
        ' Integer / yields a Double, so nothing is truncated: Value 50, Maximum 100 and Width 200
        ' give 0.5 × 198 = 99 pixels, with 2 subtracted for the border.
        Dim P As Double = (_Val / _Max) * (Width - 2)
        ' A negative Value makes P negative, which matches neither branch, so only the border is
        ' drawn.
        If P = 0 Then
            Using B As New SolidBrush(Color.FromArgb(250, 230, 230, 230)), F As New Font("Segoe UI Light", 9), SF As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                G.FillRectangle(B, New Rectangle(0, 0, Width - 1, Height - 1))
                G.DrawString("0 %", F, Brushes.Red, New Rectangle(0, 0, Width - 1, Height - 1), SF)
            End Using

        ElseIf P > 0 Then
            Using B As New SolidBrush(_ProgressColor), F As New Font("Segoe UI Light", 9), SF As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                ' CInt rounds the fill width to the nearest integer, and starting at 1,1 keeps the
                ' fill inside the border.
                G.FillRectangle(B, New Rectangle(1, 1, CInt(P), Height - 2))
                G.DrawString(String.Format("{0} %", _Val), F, Brushes.Red, New Rectangle(0, 0, Width - 1, Height - 1), SF)
            End Using
        End If
        Using Pn As New Pen(_BorderColor)
            G.DrawRectangle(Pn, New Rectangle(0, 0, Width - 1, Height - 1))
        End Using
        MyBase.OnPaint(e)
    End Sub

End Class
