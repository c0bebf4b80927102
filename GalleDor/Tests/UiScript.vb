''' <summary>
''' Plays the person at the screen: a timer on the test's own thread, which keeps ticking inside the
''' program's modal windows, answers every message box (noted as "caption|text", answered with the
''' button Answers names for its caption, else Yes, else the first) and runs each step once its window is open.
''' A step that fails, or waits over a minute, fails the script and closes every window, so init returns.
''' </summary>
Friend Class UiScript
    Friend ReadOnly Messages As New List(Of String)
    Friend ReadOnly Answers As New Dictionary(Of String, String)
    Friend Failure As String
    Private ReadOnly m_objSteps As New Queue(Of KeyValuePair(Of Func(Of Boolean), Action))
    Private ReadOnly m_objTimer As New Timer With {.Interval = 100}
    Private m_dateWaitSince As Date = Now

    Friend Sub New()
        AddHandler m_objTimer.Tick, AddressOf Tick
        m_objTimer.Start()
    End Sub

    Friend Sub [Step](ByVal fnReady As Func(Of Boolean), ByVal subAct As Action)
        m_objSteps.Enqueue(New KeyValuePair(Of Func(Of Boolean), Action)(fnReady, subAct))
    End Sub

    ''' <summary>Acts on the open form of type T.</summary>
    Friend Sub OnForm(Of T As Form)(ByVal subAct As Action(Of T))
        [Step](Function() Find(Of T)() IsNot Nothing, Sub() subAct(Find(Of T)()))
    End Sub

    ''' <summary>
    ''' Acts on the main window once it is the only window open. The program's entry assembly, which
    ''' PreviewModule reads the preview pictures from, is the test runner here: point it at the program.
    ''' </summary>
    Friend Sub OnMain(ByVal subAct As Action(Of frmMain))
        [Step](Function() Find(Of frmMain)() IsNot Nothing AndAlso Application.OpenForms.Count = 1,
               Sub()
                   executing_assembly = GetType(frmMain).Assembly
                   my_namespace = "GalleDor"
                   subAct(Find(Of frmMain)())
               End Sub)
    End Sub

    Friend Shared Function Find(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    Friend Sub [Stop]()
        m_objTimer.Stop()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Dim strText As String = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                Messages.Add(f.Text & "|" & strText)
                Dim strButton As String = Answers.Where(Function(a) f.Text.Contains(a.Key)).Select(Function(a) a.Value).FirstOrDefault()
                Dim objButtons = f.Controls.OfType(Of Button)()
                Dim objButton As Button = If(objButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = strButton),
                    If(objButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes"), objButtons.First()))
                objButton.PerformClick()
                Exit Sub
            End If
        Next
        If m_objSteps.Count > 0 AndAlso m_objSteps.Peek().Key.Invoke() Then
            m_dateWaitSince = Now
            ' The step runs from a timer of its own, so this one goes on answering while it waits in a modal window.
            Dim subAct As Action = m_objSteps.Dequeue().Value
            Dim objOnce As New Timer With {.Interval = 1}
            AddHandler objOnce.Tick, Sub()
                                         objOnce.Stop()
                                         Try
                                             subAct()
                                         Catch ex As Exception
                                             Abandon(ex.ToString())
                                         End Try
                                     End Sub
            objOnce.Start()
        ElseIf m_objSteps.Count > 0 AndAlso Now.Subtract(m_dateWaitSince).TotalSeconds > 60 Then
            Abandon("A step waited over a minute; windows open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name)))
        End If
    End Sub

    Private Sub Abandon(ByVal strFailure As String)
        If Failure Is Nothing Then Failure = strFailure
        m_objSteps.Clear()
        Answers.Clear()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
    End Sub
End Class
