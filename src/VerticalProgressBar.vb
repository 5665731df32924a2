''' <summary>
''' Paints one solid rectangle whose length is Value's share of the Minimum-to-Maximum span, growing
''' up from the bottom edge when Orientation is Vertical and right from the left edge otherwise.
''' Value, Minimum, Maximum, Color and Orientation call Invalidate when set, so OnPaint redraws from
''' their private fields on the next paint.
''' </summary>
Public Enum BorderStyles
    None
End Enum

Public Enum OrientationStyles
    Horizontal
    Vertical
End Enum

Public Enum Styles
    Solid
End Enum

''' <summary>
''' A bar that fills from Minimum to Value in Color: bottom up when vertical, left to right when
''' horizontal.
''' </summary>
Public Class VerticalProgressBar
    Inherits Control

    Private _Value As Integer
    Private _Minimum As Integer
    Private _Maximum As Integer = 100
    Private _Color As Color = Color.Blue
    Private _Orientation As OrientationStyles = OrientationStyles.Vertical

    Public Property BorderStyle As BorderStyles
    Public Property Style As Styles
    Public Property [Step] As Integer = 10

    Public Property Value As Integer
        Get
            Return _Value
        End Get
        Set(value As Integer)
            ' Clamped when set: in 0 to 100, 150 stores 100 and -5 stores 0; if Minimum exceeds
            ' Maximum the result is always Minimum.
            _Value = Math.Max(_Minimum, Math.Min(_Maximum, value))
            Invalidate()
        End Set
    End Property

    Public Property Minimum As Integer
        Get
            Return _Minimum
        End Get
        Set(value As Integer)
            _Minimum = value
            Invalidate()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(value As Integer)
            _Maximum = value
            Invalidate()
        End Set
    End Property

    Public Property Color As Color
        Get
            Return _Color
        End Get
        Set(value As Color)
            _Color = value
            Invalidate()
        End Set
    End Property

    Public Property Orientation As OrientationStyles
        Get
            Return _Orientation
        End Get
        Set(value As OrientationStyles)
            _Orientation = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' With equal bounds the division below would yield an infinite or NaN fraction, which CInt
        ' cannot convert, so empty and inverted ranges draw nothing.
        If _Maximum <= _Minimum Then Return
        Dim fraction As Double = (_Value - _Minimum) / (_Maximum - _Minimum)
        Dim bar As Rectangle
        If _Orientation = OrientationStyles.Vertical Then
            Dim h As Integer = CInt(ClientSize.Height * fraction)
            ' Anchored at the bottom: a 200-pixel-high client and a fraction of 0.25 give h = 50,
            ' a bar from y = 150 to 200.
            bar = New Rectangle(0, ClientSize.Height - h, ClientSize.Width, h)
        Else
            bar = New Rectangle(0, 0, CInt(ClientSize.Width * fraction), ClientSize.Height)
        End If
        Using brush As New SolidBrush(_Color)
            e.Graphics.FillRectangle(brush, bar)
        End Using
    End Sub

End Class
