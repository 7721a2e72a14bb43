' Stand-in for the MetroFramework track bar (no MetroFramework package is served): a plain
' horizontal track bar dragged with the mouse, with the members the forms use.
Namespace Global.MetroFramework.Controls

    ''' <summary>
    ''' Only left-button dragging changes the value in this stub, with no keyboard or mouse-wheel
    ''' input and no Metro theme or style, all of which MetroFramework's own track bar has.
    ''' </summary>
    Public Class MetroTrackBar
        Inherits Control

        Private _value As Integer = 50
        Private _minimum As Integer = 0
        Private _maximum As Integer = 100

        Public Event Scroll As ScrollEventHandler

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property Minimum As Integer
            Get
                Return _minimum
            End Get
            Set(value As Integer)
                _minimum = value
                If _maximum < value Then _maximum = value
                Me.Value = _value
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = value
                If _minimum > value Then _minimum = value
                Me.Value = _value
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                _value = Math.Max(_minimum, Math.Min(_maximum, value))
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim y As Integer = Height \ 2
            e.Graphics.FillRectangle(Brushes.Silver, 0, y - 2, Width, 4)
            Dim x As Integer = ThumbX()
            e.Graphics.FillRectangle(Brushes.DimGray, 0, y - 2, x, 4)
            e.Graphics.FillRectangle(Brushes.DimGray, x - 3, 0, 6, Height)
        End Sub

        Private Function ThumbX() As Integer
            If _maximum = _minimum Then Return 0
            Return CInt((_value - _minimum) * (Width - 1) / (_maximum - _minimum))
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then MoveTo(e.X, ScrollEventType.ThumbTrack)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button = MouseButtons.Left Then MoveTo(e.X, ScrollEventType.ThumbTrack)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left Then MoveTo(e.X, ScrollEventType.EndScroll)
        End Sub

        Private Sub MoveTo(x As Integer, kind As ScrollEventType)
            Dim old As Integer = _value
            If Width > 1 Then Value = _minimum + CInt(Math.Round(Math.Max(0, Math.Min(Width - 1, x)) * (_maximum - _minimum) / (Width - 1)))
            RaiseEvent Scroll(Me, New ScrollEventArgs(kind, old, _value))
        End Sub

    End Class

End Namespace
