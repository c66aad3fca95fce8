''' <summary>
''' Answers the modal windows that the code under test opens, as a user would. A message box is
''' read (Mono's message box copies its caption and text on Ctrl+C, sent here with xdotool), noted
''' in Seen as "caption|text", and the button that fnAnswer names for its caption is pressed (the
''' first one when fnAnswer is Nothing). Any other modal form is handed to fnForm, or closed.
''' </summary>
Friend NotInheritable Class DialogAnswerer
    Implements IDisposable

    Private Const msSeparator As String = "---------------------------"
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly mfnAnswer As Func(Of String, String)
    Private ReadOnly mfnForm As Action(Of Form)
    Private ReadOnly mlstHandled As New List(Of Form)
    Private WithEvents mtmrTick As New Timer With {.Interval = 100}
    Private mfrmCopying As Form
    Private msClipboard As String

    Public Sub New(Optional ByVal fnAnswer As Func(Of String, String) = Nothing, Optional ByVal fnForm As Action(Of Form) = Nothing)
        mfnAnswer = fnAnswer
        mfnForm = If(fnForm, Sub(frm As Form) frm.Close())
        mtmrTick.Start()
    End Sub

    Private Sub mtmrTick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrTick.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not frm.Modal OrElse mlstHandled.Contains(frm) Then Continue For
            If frm.GetType().Name <> "MessageBoxForm" Then
                mlstHandled.Add(frm)
                frm.BeginInvoke(mfnForm, frm)
            ElseIf frm IsNot mfrmCopying Then
                mfrmCopying = frm
                msClipboard = Clipboard.GetText()
                Copy(frm)
            Else
                Dim sParts() As String = Clipboard.GetText().Split({msSeparator & Environment.NewLine}, StringSplitOptions.None)
                If sParts.Length < 4 Then
                    Copy(frm)
                    Continue For
                End If
                mlstHandled.Add(frm)
                Seen.Add(frm.Text & "|" & sParts(2).Substring(0, sParts(2).Length - Environment.NewLine.Length))
                If msClipboard <> "" Then Clipboard.SetText(msClipboard)
                Dim sButton As String = If(mfnAnswer Is Nothing, Nothing, mfnAnswer(frm.Text))
                frm.Controls.OfType(Of Button)().First(Function(cmd) sButton Is Nothing OrElse cmd.Text = sButton).PerformClick()
            End If
        Next
    End Sub

    Private Shared Sub Copy(ByVal frm As Form)
        Clipboard.Clear()
        Process.Start("xdotool", "key --window " & frm.Handle.ToInt64() & " ctrl+c").WaitForExit()
    End Sub

    ''' <summary>Clicks ctl with the mouse (xdotool), for the controls that have no PerformClick.</summary>
    Public Shared Sub Click(ByVal ctl As Control)
        Dim ptAt As Drawing.Point = ctl.PointToScreen(New Drawing.Point(5, ctl.Height \ 2))
        Process.Start("xdotool", "mousemove " & ptAt.X & " " & ptAt.Y & " click 1").WaitForExit()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>The message boxes met since the last call, which leave Seen.</summary>
    Public Function Take() As List(Of String)
        Take = New List(Of String)(Seen)
        Seen.Clear()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmrTick.Dispose()
    End Sub

End Class
