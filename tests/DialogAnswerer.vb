''' <summary>
''' Answers the modal dialogs that a test's path opens, as a user would: a Windows Forms timer,
''' started before the call, hands each new dialog to the next answer given, notes its caption and
''' message, and closes any dialog that no answer is left for.
''' </summary>
Friend Class DialogAnswerer
    Implements IDisposable

    Private ReadOnly oTimer As New Timer With {.Interval = 100}
    Private ReadOnly oAnswers As Queue(Of Action(Of Form))
    Private oLastAnswered As Form
    Private iTicksOpen As Integer
    ''' <summary>"Caption: message" of each dialog met, in order.</summary>
    Public ReadOnly Seen As New List(Of String)

    Public Sub New(ParamArray vAnswers As Action(Of Form)())
        oAnswers = New Queue(Of Action(Of Form))(vAnswers)
        AddHandler oTimer.Tick, AddressOf Answer
        oTimer.Start()
    End Sub

    ''' <summary>Presses the dialog's button with this text.</summary>
    Public Shared Function Press(vsButton As String) As Action(Of Form)
        Return Sub(oForm) oForm.Controls.OfType(Of Button)().First(Function(b) b.Text = vsButton).PerformClick()
    End Function

    ''' <summary>Picks the row of this event number in the Select an Event dialog (Nothing: none) and presses OK.</summary>
    Public Shared Function PickEvent(vsNum As String) As Action(Of Form)
        Return Sub(oForm)
                   Dim oSelect = DirectCast(oForm, Global.PenaltyCalculator.FrmSelectEvent)
                   For Each oItem As ListViewItem In oSelect.lsvRaces.Items
                       oItem.Selected = (oItem.Text = vsNum)
                   Next
                   oSelect.BtnOK.PerformClick()
               End Sub
    End Function

    Private Sub Answer(sender As Object, e As EventArgs)
        ' The dialog on top is answered once; a dialog under it is answered again once that closes.
        Dim oDialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If oDialog Is Nothing Then Exit Sub
        If oDialog Is oLastAnswered Then
            ' An answer whose handler failed leaves its dialog open: closed after 2 s, the test fails rather than waits.
            iTicksOpen += 1
            If iTicksOpen = 20 Then oDialog.Close()
            Exit Sub
        End If
        oLastAnswered = oDialog
        iTicksOpen = 0
        Dim oText = oDialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Seen.Add(oDialog.Text & ": " & If(oText Is Nothing, "", CStr(oText.GetValue(oDialog))))
        ' The answer runs after this tick, so the timer can answer a dialog that the answer opens.
        Dim oAnswer = If(oAnswers.Count > 0, oAnswers.Dequeue(), Sub(f As Form) f.Close())
        oDialog.BeginInvoke(oAnswer, oDialog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oTimer.Dispose()
    End Sub
End Class
