' Stand-in for the NationalInstruments.UI switch and LED controls, which no package registry serves.
' It holds only the members that SerialMotorBoxGUI uses and draws them plainly with GDI+.

''' <summary>
''' The side of a switch on which its caption is drawn; the program places every caption on the left.
''' </summary>
Public Enum CaptionPosition
    Left
End Enum

''' <summary>
''' Passed with StateChanged.
''' </summary>
Public Class ActionEventArgs
    Inherits EventArgs
End Class

Namespace WindowsForms

    ''' <summary>
    ''' An on/off toggle. A click flips Value unless the switch is disabled. Every change of Value,
    ''' by click or by code, repaints the switch and raises StateChanged.
    ''' </summary>
    Public Class Switch
        Inherits Control
        Implements ISupportInitialize

        Private m_Value As Boolean
        Private m_Caption As String = ""

        Public Property CaptionPosition As CaptionPosition = CaptionPosition.Left
        Public Property CaptionForeColor As Color = SystemColors.ControlText
        Public Property CaptionBackColor As Color = SystemColors.Control

        Public Event StateChanged(sender As Object, e As ActionEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Value As Boolean
            Get
                Return m_Value
            End Get
            Set(value As Boolean)
                If value <> m_Value Then
                    m_Value = value
                    Invalidate()
                    RaiseEvent StateChanged(Me, New ActionEventArgs())
                End If
            End Set
        End Property

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(value As String)
                m_Caption = If(value, "")
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If Enabled Then
                Value = Not Value
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            Dim body = ClientRectangle
            If m_Caption.Length > 0 Then
                ' The caption takes a strip on the left as wide as its text, and the switch fills
                ' the rest.
                Dim across = Math.Min(g.MeasureString(m_Caption, Font).ToSize().Width + 4, Width - 12)
                Dim strip = New Rectangle(0, 0, across, Height)
                body = New Rectangle(across, 0, Width - across, Height)
                Using back As New SolidBrush(CaptionBackColor), fore As New SolidBrush(CaptionForeColor), format As New StringFormat()
                    format.Alignment = StringAlignment.Center
                    format.LineAlignment = StringAlignment.Center
                    g.FillRectangle(back, strip)
                    g.DrawString(m_Caption, Font, fore, strip, format)
                End Using
            End If

            ' A slot with a lever at one end: up or right while Value is True, down or left while False.
            body.Inflate(-2, -2)
            If body.Width < 2 OrElse body.Height < 2 Then
                Return
            End If
            Dim lever As Rectangle
            If body.Height >= body.Width Then
                lever = New Rectangle(body.X, If(m_Value, body.Y, body.Bottom - body.Height \ 2), body.Width, body.Height \ 2)
            Else
                lever = New Rectangle(If(m_Value, body.Right - body.Width \ 2, body.X), body.Y, body.Width \ 2, body.Height)
            End If
            Using slot As New SolidBrush(If(Enabled, SystemColors.ControlDarkDark, SystemColors.ControlDark)), knob As New SolidBrush(If(m_Value, Color.LimeGreen, SystemColors.ControlLight))
                g.FillRectangle(slot, body)
                g.FillRectangle(knob, lever)
            End Using
            g.DrawRectangle(SystemPens.ControlText, lever)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' A round lamp, lit in OnColor while Value is True and dark while it is False.
    ''' </summary>
    Public Class Led
        Inherits Control
        Implements ISupportInitialize

        Private m_Value As Boolean

        Public Property OnColor As Color = Color.Lime

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Value As Boolean
            Get
                Return m_Value
            End Get
            Set(value As Boolean)
                m_Value = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim lamp = ClientRectangle
            lamp.Inflate(-3, -3)
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim lit = If(m_Value, OnColor, Color.FromArgb(OnColor.R \ 4, OnColor.G \ 4, OnColor.B \ 4))
            Using brush As New SolidBrush(lit)
                e.Graphics.FillEllipse(brush, lamp)
            End Using
            e.Graphics.DrawEllipse(SystemPens.ControlDarkDark, lamp)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
