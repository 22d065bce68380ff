' Stand-in for the DevComponents.DotNetBar PanelEx control, which no package registry serves:
' a Panel that paints what its Style says, with the colour scheme parts mapped to system colours.

Public Enum eDotNetBarStyle
    StyleManagerControlled
End Enum

Public Enum eColorSchemePart
    PanelBackground
    PanelBackground2
    PanelBorder
    PanelText
End Enum

Public Enum eBorderType
    None
    SingleLine
End Enum

Public Class SchemeColor
    Public Property ColorSchemePart As eColorSchemePart

    Public ReadOnly Property Color As Color
        Get
            Select Case ColorSchemePart
                Case eColorSchemePart.PanelBackground : Return SystemColors.Control
                Case eColorSchemePart.PanelBackground2 : Return SystemColors.ControlLight
                Case eColorSchemePart.PanelBorder : Return SystemColors.ControlDark
                Case Else : Return SystemColors.ControlText
            End Select
        End Get
    End Property
End Class

Public Class PanelStyle
    Public Property Alignment As StringAlignment
    Public ReadOnly Property BackColor1 As New SchemeColor
    Public ReadOnly Property BackColor2 As New SchemeColor
    Public Property Border As eBorderType
    Public ReadOnly Property BorderColor As New SchemeColor
    Public ReadOnly Property ForeColor As New SchemeColor
    Public Property GradientAngle As Integer
End Class

Public Class PanelEx
    Inherits Panel

    ''' <summary>
    ''' CanvasColor is stored but never painted in this stub, unlike DotNetBar, whose PanelEx shows
    ''' it on areas the style leaves uncovered.
    ''' </summary>
    Public Property CanvasColor As Color
    Public Property ColorSchemeStyle As eDotNetBarStyle
    Public ReadOnly Property Style As New PanelStyle

    Public Sub New()
        ResizeRedraw = True
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim r As Rectangle = ClientRectangle
        If r.Width = 0 OrElse r.Height = 0 Then Exit Sub

        Using b As New LinearGradientBrush(r, Style.BackColor1.Color, Style.BackColor2.Color, Style.GradientAngle)
            e.Graphics.FillRectangle(b, r)
        End Using
        If Style.Border = eBorderType.SingleLine Then
            Using p As New Pen(Style.BorderColor.Color)
                e.Graphics.DrawRectangle(p, 0, 0, r.Width - 1, r.Height - 1)
            End Using
        End If
        Using f As New StringFormat With {.Alignment = Style.Alignment, .LineAlignment = Style.Alignment}, b As New SolidBrush(Style.ForeColor.Color)
            e.Graphics.DrawString(Text, Font, b, r, f)
        End Using
        MyBase.OnPaint(e)
    End Sub
End Class
