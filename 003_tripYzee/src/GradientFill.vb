''' <summary>
''' Paints a two-colour linear gradient into a rectangle.
''' </summary>
Public Class GradientFill

    Public Enum FillDirection
        LeftToRight
        TopToBottom
    End Enum

    ''' <summary>
    ''' Fill returns False and paints nothing when the rectangle has zero or negative width or
    ''' height. Otherwise it paints and returns True. The brush spans the same rectangle it fills,
    ''' so startColor sits on the left or top edge and endColor on the right or bottom edge.
    ''' </summary>
    Public Shared Function Fill(ByVal gr As Graphics, ByVal rc As Rectangle, ByVal startColor As Color, ByVal endColor As Color, ByVal fillDir As FillDirection) As Boolean
        ' The guard runs before the brush is built, because a LinearGradientBrush cannot be
        ' created over an empty rectangle.
        If rc.Width <= 0 OrElse rc.Height <= 0 Then Return False
        Dim mode As Drawing2D.LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
        ' Any value other than TopToBottom, LeftToRight included, keeps the horizontal mode.
        If fillDir = FillDirection.TopToBottom Then mode = Drawing2D.LinearGradientMode.Vertical
        Using br As New Drawing2D.LinearGradientBrush(rc, startColor, endColor, mode)
            gr.FillRectangle(br, rc)
        End Using
        Return True
    End Function

End Class

''' <summary>
''' A button painted with a gradient from StartColor to EndColor, its Text centred on it.
''' </summary>
Public Class GradientFilledButton
    Inherits Control

    Private m_startColor As Color = Color.White
    Private m_endColor As Color = Color.Gray
    Private m_fillDirection As GradientFill.FillDirection = GradientFill.FillDirection.LeftToRight

    Public Property StartColor() As Color
        Get
            Return m_startColor
        End Get
        Set(ByVal Value As Color)
            m_startColor = Value
            ' Invalidate queues a repaint so the new colour shows. EndColor and FillDirection do
            ' the same.
            Invalidate()
        End Set
    End Property

    Public Property EndColor() As Color
        Get
            Return m_endColor
        End Get
        Set(ByVal Value As Color)
            m_endColor = Value
            Invalidate()
        End Set
    End Property

    Public Property FillDirection() As GradientFill.FillDirection
        Get
            Return m_fillDirection
        End Get
        Set(ByVal Value As GradientFill.FillDirection)
            m_fillDirection = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The gradient covers the whole client area before the text is drawn over it. The Boolean
        ' result is ignored, so a zero-size control simply gets no background.
        GradientFill.Fill(e.Graphics, ClientRectangle, m_startColor, m_endColor, m_fillDirection)
        If Text.Length > 0 Then
            Dim txtSize As SizeF = e.Graphics.MeasureString(Text, Font)
            Using br As New SolidBrush(ForeColor)
                ' Centring example: a 100x30 client with text measured at 40x12 draws at (30, 9).
                e.Graphics.DrawString(Text, Font, br, (ClientSize.Width - txtSize.Width) / 2, (ClientSize.Height - txtSize.Height) / 2)
            End Using
        End If
        ' The base call comes last, so Paint event handlers draw on top of the gradient and the
        ' text.
        MyBase.OnPaint(e)
    End Sub

End Class
