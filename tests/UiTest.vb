Imports System.Reflection

' The forms share the files in Parts/ and the default instances, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a pupil would. Each test starts with no result.txt and no
''' ChallengeTimes.txt, and fails on any exception that the forms' own handlers raised.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Protected Shared ReadOnly Parts As String = IO.Path.Combine(Application.StartupPath, "Parts")
    Protected Shared ReadOnly ResultFile As String = IO.Path.Combine(Parts, "result.txt")
    Protected Shared ReadOnly TimesFile As String = IO.Path.Combine(Parts, "ChallengeTimes.txt")
    Private ReadOnly Failures As New List(Of Exception)

    Protected Sub New()
        IO.File.Delete(ResultFile)
        IO.File.Delete(TimesFile)
        AddHandler Application.ThreadException, AddressOf Failed
    End Sub

    Private Sub Failed(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Failures.Add(e.Exception)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.ThreadException, AddressOf Failed
        For Each F In Application.OpenForms.Cast(Of Form).ToList()
            F.Dispose()
        Next
        If Failures.Count > 0 Then Throw New AggregateException(Failures)
    End Sub

    ''' <summary>
    ''' FormMain as the program starts it, shown.
    ''' </summary>
    Protected Function ShowMain() As FormMain
        Dim Main = My.Forms.FormMain
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    ''' <summary>
    ''' Runs Action once, the next time Form is shown (inside its own modal loop).
    ''' </summary>
    Protected Sub WhenShown(Form As Form, Action As Action)
        Dim Handler As EventHandler = Nothing
        Handler = Sub(sender, e)
                      RemoveHandler Form.Shown, Handler
                      Try
                          Action()
                      Catch ex As Exception
                          Failures.Add(ex)
                          Form.Close()
                      End Try
                  End Sub
        AddHandler Form.Shown, Handler
    End Sub

    Protected Shared Function Field(Of T)(Owner As Object, Name As String) As T
        Return CType(Owner.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Owner), T)
    End Function

    ''' <summary>
    ''' A mouse click as the control gets it: Click, then MouseClick.
    ''' </summary>
    Protected Shared Sub Click(Target As Control, Optional Button As MouseButtons = MouseButtons.Left)
        Dim Flags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(Control).GetMethod("OnClick", Flags).Invoke(Target, {EventArgs.Empty})
        GetType(Control).GetMethod("OnMouseClick", Flags).Invoke(Target, {New MouseEventArgs(Button, 1, 1, 1, 0)})
    End Sub

    ''' <summary>
    ''' Left-clicks Box and presses Keys on the keypad it opens: digits, or "C" for けす.
    ''' </summary>
    Protected Sub TypeInto(Box As Label, Keys As String)
        Dim Pad As FormSoftwareKey = If(TypeOf Box Is LabelEx, My.Forms.FormSoftwareKey, My.Forms.FormSK2)
        WhenShown(Pad, Sub()
                           For Each K In Keys
                               DirectCast(Pad.Controls(If(K = "C"c, "BtnClear", "Btn" & K)), Button).PerformClick()
                           Next
                           DirectCast(Pad.Controls("BtnClose"), Button).PerformClick()
                       End Sub)
        Click(Box)
    End Sub

    Protected Shared Function Box(Stage As FormStage, Name As String) As LabelEx
        Return Stage.PicQuestionArea.Controls.OfType(Of LabelEx).Single(Function(L) L.Name = Name)
    End Function

    ''' <summary>
    ''' Types into the answer boxes: name, keys, name, keys, …
    ''' </summary>
    Protected Sub Fill(Stage As FormStage, ParamArray NamesAndKeys() As String)
        For i = 0 To NamesAndKeys.Length - 1 Step 2
            TypeInto(Box(Stage, NamesAndKeys(i)), NamesAndKeys(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' 次に進む, then lets the advice panel paint. Returns the number of advice rows.
    ''' </summary>
    Protected Shared Function NextStep(Stage As FormStage) As Integer
        Stage.BtnNext.PerformClick()
        Application.DoEvents()
        Return Field(Of List(Of String))(Stage, "AdvicePaintData").Count
    End Function
End Class
