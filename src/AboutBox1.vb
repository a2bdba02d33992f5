''' <summary>
''' バージョン情報。My.Application.Info のタイトル、バージョン、著作権を示す。
''' </summary>
Public Class AboutBox1
    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every text comes from the assembly attributes through My.Application.Info, so the dialog
        ' needs no edit when those change.
        Me.Text = My.Application.Info.Title & " のバージョン情報"
        LblTitle.Text = My.Application.Info.Title
        LblVersion.Text = "バージョン " & My.Application.Info.Version.ToString
        LblCopyright.Text = My.Application.Info.Copyright
    End Sub
End Class
