''' <summary>
''' Runs the service pack in this process as its own Sub Main does, and plays a user: each tick
''' it answers an open message box with OK and prints its text, or takes the next of the steps in
''' DRIVER_STEPS (comma-separated): "Form.Control" clicks, "Form.Control?" prints the control,
''' "browse:folder" picks the folder in the open folder dialog, "quit" ends with exit code 99.
''' </summary>
Module Driver
    Private ReadOnly Steps As New Queue(Of String)
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic

    Sub Main(ByVal args() As String)
        For Each stepText In (If(Environment.GetEnvironmentVariable("DRIVER_STEPS"), "")).Split(","c).Where(Function(s) s <> "")
            Steps.Enqueue(stepText)
        Next
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
        Reflection.Assembly.Load("eTDSServicePack").EntryPoint.Invoke(Nothing, New Object() {args})
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim forms = Application.OpenForms.Cast(Of Form)().ToList()
        For Each f In forms
            Dim message = f.GetType().GetField("msgbox_text", Hidden)
            If message IsNot Nothing Then
                Console.WriteLine("MsgBox: " & CStr(message.GetValue(f)).Replace(vbCrLf, " ").Replace(vbLf, " "))
                f.DialogResult = DialogResult.OK
                Return
            End If
        Next
        If Steps.Count = 0 Then Return
        Dim stepText = Steps.Peek()
        If stepText = "quit" Then
            Console.Out.Flush()
            Environment.Exit(99)
        ElseIf stepText.StartsWith("browse:") Then
            Dim dialog = forms.FirstOrDefault(Function(f) f.GetType().Name = "DialogForm")
            If dialog Is Nothing Then Return
            CType(dialog.GetType().GetField("owner", Hidden).GetValue(dialog), FolderBrowserDialog).SelectedPath = stepText.Substring(7)
            dialog.DialogResult = DialogResult.OK
        Else
            Dim names = stepText.TrimEnd("?"c).Split("."c)
            Dim target = forms.FirstOrDefault(Function(f) f.Name = names(0) AndAlso f.Visible)
            If target Is Nothing Then Return
            Dim control = target.Controls.Find(names(1), True).First()
            If stepText.EndsWith("?") Then
                Console.WriteLine(stepText.TrimEnd("?"c) & "=" & If(control.Enabled, "Enabled ", "Disabled ") & Describe(control))
            Else
                target.BeginInvoke(New MethodInvoker(AddressOf CType(control, Button).PerformClick))
            End If
        End If
        Steps.Dequeue()
    End Sub

    Private Function Describe(ByVal control As Control) As String
        Dim list = TryCast(control, ListView)
        If list Is Nothing Then Return control.Text.Replace(vbCrLf, " ")
        Return String.Join(";", list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
    End Function
End Module
