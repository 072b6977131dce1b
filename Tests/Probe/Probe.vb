''' <summary>
''' Runs the entry point of the program named by PROBE_PROGRAM in this process, so that the program
''' sees this process's arguments as its own command line, and answers the test through standard
''' input and output, one line each, from the program's own message loop:
'''   show FORM CONTROL        prints "Text|Visible|ReadOnly" of an open form's control
'''   set FORM NAME VALUE      sets the Text of the form's control NAME, or else its field NAME
'''   click FORM CONTROL       clicks it; prints "clicked", then "|" and the text of each message
'''                            box shown meanwhile, which is answered OK; a hidden control,
'''                            which a user cannot click, prints "hidden"
''' A form that is not open prints "none".
''' </summary>
Module Probe

    Private ReadOnly queCommands As New BlockingCollection(Of String)
    Private ReadOnly lstBoxes As New List(Of String)
    Private blnBusy As Boolean

    Sub Main(ByVal args As String())
        Dim program As Assembly = Assembly.LoadFrom(Environment.GetEnvironmentVariable("PROBE_PROGRAM"))
        Dim reader As New Threading.Thread(Sub()
                                               Dim strLine As String = Console.ReadLine()
                                               While strLine IsNot Nothing
                                                   queCommands.Add(strLine)
                                                   strLine = Console.ReadLine()
                                               End While
                                               Environment.Exit(0)
                                           End Sub) With {.IsBackground = True}
        reader.Start()
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, AddressOf Answer
        tmr.Start()
        ' A timer's Tick does not come again while its handler runs, so message boxes that a
        ' click shows are answered by a timer of their own.
        Dim tmrBoxes As New Timer With {.Interval = 50}
        AddHandler tmrBoxes.Tick, AddressOf AnswerBoxes
        tmrBoxes.Start()
        program.EntryPoint.Invoke(Nothing, New Object() {args})
    End Sub

    Private Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Visible AndAlso frm.DialogResult = DialogResult.None Then
                lstBoxes.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)))
                frm.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        If blnBusy Then Return
        Dim strCommand As String = Nothing
        While queCommands.TryTake(strCommand)
            Dim arrWords() As String = strCommand.Split(New Char() {" "c}, 4)
            Dim frmTarget As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = arrWords(1))
            Dim ctl As Control = Nothing
            If frmTarget IsNot Nothing Then ctl = If(frmTarget.Name = arrWords(2), frmTarget, frmTarget.Controls.Find(arrWords(2), True).FirstOrDefault())
            If frmTarget Is Nothing Then
                Console.WriteLine("none")
            ElseIf arrWords(0) = "set" Then
                If ctl IsNot Nothing Then
                    ctl.Text = arrWords(3)
                Else
                    frmTarget.GetType().GetField(arrWords(2), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(frmTarget, arrWords(3))
                End If
                Console.WriteLine("set")
            ElseIf ctl Is Nothing Then
                Console.WriteLine("none")
            ElseIf arrWords(0) = "click" AndAlso Not ctl.Visible Then
                Console.WriteLine("hidden")
            ElseIf arrWords(0) = "click" Then
                lstBoxes.Clear()
                blnBusy = True
                ctl.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {EventArgs.Empty})
                blnBusy = False
                Console.WriteLine(String.Join("|", {"clicked"}.Concat(lstBoxes)))
            Else
                Dim txt As TextBoxBase = TryCast(ctl, TextBoxBase)
                Console.WriteLine(ctl.Text & "|" & ctl.Visible & "|" & (txt IsNot Nothing AndAlso txt.ReadOnly))
            End If
        End While
    End Sub
End Module
