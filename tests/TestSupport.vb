Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test a fresh data root and empty settings, and answers the modal windows that a job
''' opens: each step runs on the next window of its kind; message boxes are answered with their
''' first button, or the button a step names, and their text is kept in Messages.
''' </summary>
Public Module TestSupport
    Public Messages As New List(Of String)
    Public Root As String

    ''' <summary>A fresh data root (CALRODOR_PATH) and settings with nothing stored.</summary>
    Public Sub Fresh()
        Root = Path.Combine(Path.GetTempPath(), "rennofen-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Root)
        Environment.SetEnvironmentVariable("CALRODOR_PATH", Root)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\SELTAVO\CALRODORExpress", False)
        gobjSettings = Nothing
        Messages.Clear()
    End Sub

    Public Class [Step]
        Public Match As Func(Of Form, Boolean)
        Public Act As Action(Of Form)
    End Class

    ''' <summary>A step for the next window of type T.</summary>
    Public Function OnForm(Of T As Form)(ByVal pAct As Action(Of T)) As [Step]
        Return New [Step] With {.Match = Function(f) TypeOf f Is T, .Act = Sub(f) pAct(CType(f, T))}
    End Function

    ''' <summary>A step for the next message box: clicks the button whose text starts with pstrButton.</summary>
    Public Function OnMessage(ByVal pstrButton As String) As [Step]
        Return New [Step] With {.Match = AddressOf IsMessageBox, .Act = Sub(f) ClickButton(f, pstrButton)}
    End Function

    Private Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType.Name = "MessageBoxForm"
    End Function

    Private Sub ClickButton(ByVal f As Form, ByVal pstrButton As String)
        Dim btns = AllControls(f).OfType(Of Button)().Where(Function(b) b.Visible).OrderBy(Function(b) b.Left).ToList
        Dim btn = btns.FirstOrDefault(Function(b) pstrButton Is Nothing OrElse b.Text.Replace("&", "").StartsWith(pstrButton))
        If btn Is Nothing Then btn = btns.First
        btn.PerformClick()
    End Sub

    Public Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' Runs pAction on this thread. While it waits in a modal window, a timer takes the steps in
    ''' order; a message box that no step expects is answered with its first button.
    ''' </summary>
    Public Sub Run(ByVal pAction As Action, ParamArray pSteps() As [Step])
        Dim queue As New Queue(Of [Step])(pSteps)
        Dim seen As New HashSet(Of Form)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        Dim busy As Boolean = False
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim deadline As Date = Now.AddSeconds(60)
        AddHandler timer.Tick,
            Sub()
                If busy Then Exit Sub
                busy = True
                Try
                    If Now > deadline Then
                        ' A job that waits for ever: close what it opened so the test ends.
                        Messages.Add("Timed out")
                        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                            If Not before.Contains(f) Then f.Close()
                        Next
                        Exit Sub
                    End If
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                        If seen.Contains(f) OrElse Not f.Visible Then Continue For
                        If queue.Count > 0 AndAlso queue.Peek.Match(f) Then
                            seen.Add(f)
                            If IsMessageBox(f) Then Messages.Add(MessageText(f))
                            queue.Dequeue.Act(f)
                            Exit For
                        ElseIf IsMessageBox(f) Then
                            seen.Add(f)
                            Messages.Add(MessageText(f))
                            ClickButton(f, Nothing)
                            Exit For
                        End If
                    Next
                Finally
                    busy = False
                End Try
            End Sub
        timer.Start()
        Try
            pAction()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Assert.True(queue.Count = 0, "Windows not reached: " & queue.Count & ". Messages: " & String.Join(" | ", Messages))
    End Sub

    Private Function MessageText(ByVal f As Form) As String
        Dim fld = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return f.Text & ": " & If(fld Is Nothing, "", CStr(fld.GetValue(f)))
    End Function
End Module
