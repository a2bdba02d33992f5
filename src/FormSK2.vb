''' <summary>
''' 約分できる数の枠 (FormStage.TargetLabel) に書くソフトウェアキー。
''' </summary>
Public Class FormSK2
    Inherits FormSoftwareKey

    Protected Overrides Function Target() As Label
        Return FormStage.TargetLabel
    End Function
End Class
