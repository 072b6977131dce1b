<Assembly: CollectionBehavior(DisableTestParallelization:=True)>



''' <summary>Drives the forms of the programs in this process, as a user's clicks and choices would.</summary>
Friend Module Ui

    ''' <summary>The program's folder: the tests run beside the programs, in bin/.</summary>
    Public ReadOnly Property ProgramFolder As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        End Get
    End Property

    ''' <summary>Raises a control's event through its protected On... method, so its Handles run.</summary>
    Public Sub Raise(ByVal ctl As Control, ByVal strEvent As String)
        ctl.GetType().GetMethod("On" & strEvent, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(EventArgs)}, Nothing).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>Chooses an item of a combo box as a user does, raising SelectionChangeCommitted too.</summary>
    Public Sub Choose(ByVal cmb As ComboBox, ByVal strItem As String)
        cmb.SelectedIndex = cmb.Items.IndexOf(strItem)
        Raise(cmb, "SelectionChangeCommitted")
    End Sub

    ''' <summary>
    ''' Runs an action, answering each message box it shows with the next of the answers (OK when
    ''' they run out), and returns the texts of the boxes.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray answers() As DialogResult) As List(Of String)
        Dim texts As New List(Of String)
        Dim queAnswers As New Queue(Of DialogResult)(answers)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Visible AndAlso frm.DialogResult = DialogResult.None Then
                                         texts.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)))
                                         Console.Error.WriteLine("MSGBOX: " & texts.Last())
                                         frm.DialogResult = If(queAnswers.Count > 0, queAnswers.Dequeue(), DialogResult.OK)
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            action()
        Finally
            tmr.Stop()
            tmr.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>Clicks a button.</summary>
    Public Sub Click(ByVal btn As Button)
        btn.PerformClick()
    End Sub
End Module
