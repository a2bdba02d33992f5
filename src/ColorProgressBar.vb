''' <summary>
''' 成績のバー。BackColor の上に、幅の Value パーセント (0～100) だけ色の付いたバーを描く。
''' </summary>
Public Class ColorProgressBar
    Inherits Control
    Private _Value As Integer

    Public Property Value As Integer
        Get
            Return _Value
        End Get
        Set(value As Integer)
            _Value = value
            ' Each set redraws at once, so a caller only assigns Value and the bar follows.
            Invalidate()
        End Set
    End Property

    Public Sub New()
        ' ResizeRedraw repaints the whole bar on resize, needed because the filled length depends
        ' on Width.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Integer division truncates: Width 200 and Value 70 fill 200*70\100 = 140 pixels, and the
        ' rest keeps BackColor.
        e.Graphics.FillRectangle(Brushes.DodgerBlue, 0, 0, Width * _Value \ 100, Height)
    End Sub
End Class
