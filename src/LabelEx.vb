' Label that draws its own border after every normal paint: a one-pixel rectangle in
' CustomBorderColor, or a visual-style border while that color is still the default gray.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles

Public Class LabelEx
    Inherits Label
    Private Const WM_PAINT As Integer = &HF '描画要求
    Private _CustomBorderColor As Color = Color.FromArgb(171, 173, 179)

    <Description("Labelの枠線の色を指定します。")>
    Public Property CustomBorderColor As Color
        Get
            Return Me._CustomBorderColor
        End Get
        Set(ByVal value As Color)
            ' Repaints only when the color actually changes.
            If Me._CustomBorderColor <> value Then
                Me._CustomBorderColor = value
                Me.Refresh()
            End If
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg = LabelEx.WM_PAINT Then
            Using g As Graphics = Me.CreateGraphics()
                ' This gray must match the field's initial value; any other color switches to the
                ' pen rectangle.
                If Me._CustomBorderColor <> Color.FromArgb(171, 173, 179) Then
                    Using p As New Pen(Me._CustomBorderColor)
                        g.DrawRectangle(p, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using
                Else
                    ControlPaint.DrawVisualStyleBorder(g, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
                End If
            End Using
        End If
    End Sub

End Class
