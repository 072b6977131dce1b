''' <summary>
''' Runs the entry point of the program named by PROBE_PROGRAM in this process, so that the program
''' sees this process's arguments as its own command line, and answers the test through standard
''' input and output, one line each, from the program's own message loop:
'''   show FORM CONTROL   prints "Text|Visible|ReadOnly" of an open form's control
'''   click FORM CONTROL  clicks it
''' A form that is not open prints "none".
''' </summary>
Module Probe

    Private ReadOnly queCommands As New BlockingCollection(Of String)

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
        program.EntryPoint.Invoke(Nothing, New Object() {args})
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim strCommand As String = Nothing
        While queCommands.TryTake(strCommand)
            Dim arrWords() As String = strCommand.Split(" "c)
            Dim ctl As Control = Nothing
            For Each frm As Form In Application.OpenForms
                If frm.Name = arrWords(1) Then ctl = If(frm.Name = arrWords(2), frm, frm.Controls.Find(arrWords(2), True).FirstOrDefault())
            Next
            If ctl Is Nothing Then
                Console.WriteLine("none")
            ElseIf arrWords(0) = "click" Then
                ctl.GetType().GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {EventArgs.Empty})
                Console.WriteLine("clicked")
            Else
                Dim txt As TextBoxBase = TryCast(ctl, TextBoxBase)
                Console.WriteLine(ctl.Text & "|" & ctl.Visible & "|" & (txt IsNot Nothing AndAlso txt.ReadOnly))
            End If
        End While
    End Sub
End Module
