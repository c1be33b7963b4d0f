' Stand-in for BSE.Windows.Forms.ProgressBar: a control that paints BackgroundColor, the share of
' Maximum that Value has reached in ValueColor (capped at full), a BorderColor frame and its Text
' centred, and repaints when any of them changes.
Namespace BSE.Windows.Forms

    Public Class ProgressBar
        Inherits System.Windows.Forms.Control

        Private m_BackgroundColor As Color = SystemColors.Control
        Private m_BorderColor As Color = SystemColors.ActiveBorder
        Private m_ValueColor As Color = SystemColors.Highlight
        Private m_Minimum As Integer = 0
        Private m_Maximum As Integer = 100
        Private m_Value As Integer = 0

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property BackgroundColor() As Color
            Get
                Return m_BackgroundColor
            End Get
            Set(ByVal value As Color)
                m_BackgroundColor = value
                Invalidate()
            End Set
        End Property

        Public Property BorderColor() As Color
            Get
                Return m_BorderColor
            End Get
            Set(ByVal value As Color)
                m_BorderColor = value
                Invalidate()
            End Set
        End Property

        Public Property ValueColor() As Color
            Get
                Return m_ValueColor
            End Get
            Set(ByVal value As Color)
                m_ValueColor = value
                Invalidate()
            End Set
        End Property

        Public Property Minimum() As Integer
            Get
                Return m_Minimum
            End Get
            Set(ByVal value As Integer)
                m_Minimum = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum() As Integer
            Get
                Return m_Maximum
            End Get
            Set(ByVal value As Integer)
                m_Maximum = value
                Invalidate()
            End Set
        End Property

        Public Property Value() As Integer
            Get
                Return m_Value
            End Get
            Set(ByVal value As Integer)
                m_Value = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim Share As Double = 0
            If m_Maximum > m_Minimum Then Share = Math.Max(0, Math.Min(1, (m_Value - m_Minimum) / (m_Maximum - m_Minimum)))
            Using Back As New SolidBrush(m_BackgroundColor), Fill As New SolidBrush(m_ValueColor), Border As New Pen(m_BorderColor)
                e.Graphics.FillRectangle(Back, ClientRectangle)
                e.Graphics.FillRectangle(Fill, 0, 0, CInt((Width - 1) * Share), Height - 1)
                e.Graphics.DrawRectangle(Border, 0, 0, Width - 1, Height - 1)
            End Using
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
End Namespace
