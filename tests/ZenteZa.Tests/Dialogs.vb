' Answers the modal windows that a job opens, as a user would: each step waits for the newest
' modal window whose title and text hold its words, then acts on it. The text of every window
' answered is kept in Seen; a window that no step answers within ten seconds is closed and kept
' as "UNANSWERED", so no test waits forever.
Module Dialogs
    Friend ReadOnly Seen As New List(Of String)
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents Ticker As Timer
    Private waitingSince As Date = Date.Now

    Friend Sub Answer(ByVal ParamArray wordsAndActions As Object())
        Seen.Clear()
        Steps.Clear()
        For i As Integer = 0 To wordsAndActions.Length - 1 Step 2
            Steps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(wordsAndActions(i), wordsAndActions(i + 1)))
        Next
        waitingSince = Date.Now
        If Ticker Is Nothing Then Ticker = New Timer With {.Interval = 200}
        Ticker.Start()
    End Sub

    Friend Function Click(ByVal caption As String) As Action(Of Form)
        Return Sub(form) Controls(form).OfType(Of Button).First(Function(b) b.Text = caption).PerformClick()
    End Function

    ''' <summary>
    ''' Types each value into the box of that name (a number into a NumericUpDown, any value checks a
    ''' RadioButton), then clicks the button.
    ''' </summary>
    Friend Function Fill(ByVal caption As String, ByVal ParamArray namesAndValues As String()) As Action(Of Form)
        Return Sub(form)
                   For i As Integer = 0 To namesAndValues.Length - 1 Step 2
                       Dim box As Control = Controls(form).First(Function(c) c.Name = namesAndValues(i) AndAlso (TypeOf c Is TextBox OrElse TypeOf c Is NumericUpDown OrElse TypeOf c Is RadioButton))
                       If TypeOf box Is NumericUpDown Then
                           CType(box, NumericUpDown).Value = CDec(namesAndValues(i + 1))
                       ElseIf TypeOf box Is RadioButton Then
                           CType(box, RadioButton).Checked = True
                       Else
                           box.Text = namesAndValues(i + 1)
                       End If
                   Next
                   Click(caption)(form)
               End Sub
    End Function

    Friend Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    Private Function Describe(ByVal form As Form) As String
        Dim message As Reflection.FieldInfo = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return form.Text & ": " & If(message Is Nothing, "", message.GetValue(form) & " ") & String.Join(" ", Controls(form).Select(Function(c) c.Text))
    End Function

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        Try
            Act()
        Catch failure As Exception
            Seen.Add("TICK FAILED " & failure.ToString())
        End Try
    End Sub

    Private Sub Act()
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If top Is Nothing Then Return
        Dim text As String = Describe(top)
        If Steps.Count > 0 AndAlso text.Contains(Steps.Peek().Key) Then
            Seen.Add(text)
            Dim act As Action(Of Form) = Steps.Dequeue().Value
            waitingSince = Date.Now
            top.BeginInvoke(Sub() AsAUser(act, top))
        ElseIf (Date.Now - waitingSince).TotalSeconds > 10 Then
            Seen.Add("UNANSWERED " & text)
            waitingSince = Date.Now
            top.BeginInvoke(Sub() top.Close())
        End If
    End Sub

    ''' <summary>
    ''' Runs an answer as a user's click runs: without NUnit's context (a MarshalByRef object) in the
    ''' call context, which .NET Remoting would send to the licence server, whose type filter refuses it.
    ''' </summary>
    Private Sub AsAUser(ByVal act As Action(Of Form), ByVal form As Form)
        Const Slot As String = "NUnit.Framework.TestExecutionContext"
        Dim context As Object = Runtime.Remoting.Messaging.CallContext.GetData(Slot)
        Runtime.Remoting.Messaging.CallContext.FreeNamedDataSlot(Slot)
        Try
            act(form)
        Finally
            Runtime.Remoting.Messaging.CallContext.SetData(Slot, context)
        End Try
    End Sub
End Module
