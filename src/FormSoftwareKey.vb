''' <summary>
''' 答を書くソフトウェアキー。押した数字を FormStage.TargetLabelEx の後ろに足す。
''' </summary>
Public Class FormSoftwareKey
    Inherits Form

    ''' <summary>
    ''' 書き込む先。FormSK2 は FormStage.TargetLabel にする。
    ''' </summary>
    Protected Overridable Function Target() As Label
        Return FormStage.TargetLabelEx
    End Function

    ' Built before the window exists: under Mono, changing ShowInTaskbar or the border in Load
    ' makes a new window and leaves the old one behind.
    Public Sub New()
        Me.Font = New Font("メイリオ", 9)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.Text = "キー"
        Dim Keys() As String = {"7", "8", "9", "4", "5", "6", "1", "2", "3", "0", "Clear", "Close"}
        Dim BtnSize As New Size(48, 40)
        For i = 0 To Keys.Length - 1
            Dim Btn As New Button
            Me.Controls.Add(Btn)
            With Btn
                .Name = "Btn" & Keys(i)
                .Size = BtnSize
                .Location = New Point(4 + (i Mod 3) * (BtnSize.Width + 2), 4 + (i \ 3) * (BtnSize.Height + 2))
                Select Case Keys(i)
                    Case "Clear"
                        .Text = "けす"
                    Case "Close"
                        .Text = "とじる"
                    Case Else
                        .Text = Keys(i)
                End Select
            End With
            AddHandler Btn.Click, AddressOf KeyClick
        Next
        Me.ClientSize = New Size(4 + 3 * (BtnSize.Width + 2) + 2, 4 + 4 * (BtnSize.Height + 2) + 2)
    End Sub

    Private Sub KeyClick(sender As Object, e As EventArgs)
        Dim Btn As Button = DirectCast(sender, Button)
        Select Case Btn.Name
            Case "BtnClear"
                Target.Text = ""
            Case "BtnClose"
                Me.Close()
            Case Else
                Target.Text &= Btn.Text
        End Select
    End Sub
End Class
