''' <summary>
''' Drives the program's forms as a user would, without showing the chart.
''' </summary>
Friend Module Ui

    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' A chart form that is never shown, so its Load and the licence check never run. Mono runs a
    ''' button's PerformClick only on a form that it counts as visible, and keeps a list's selection
    ''' only once the list has a handle, so both are given without showing the form.
    ''' </summary>
    Function NewChart() As SPC.frmChart
        Dim form As New SPC.frmChart()
        Dim handle As IntPtr = form.lstData.Handle
        GetType(Control).GetField("is_visible", Hidden).SetValue(form, True)
        Return form
    End Function

    ''' <summary>
    ''' Calls one of a form's own private handlers or routines.
    ''' </summary>
    Function Run(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, Hidden).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Runs action, answering each modal box that opens in turn: with the next reply where one is
    ''' left, else with Yes. Gives each box as "caption: message".
    ''' </summary>
    Function Answering(ByVal action As Action, ParamArray replies As Action(Of Form)()) As List(Of String)
        Dim seen As New List(Of String)
        Dim pending As New Queue(Of Action(Of Form))(replies)
        Dim answered As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If Not box.Modal OrElse answered.Contains(box) Then Continue For
                        answered.Add(box)
                        Dim message As Reflection.FieldInfo = box.GetType().GetField("msgbox_text", Hidden)
                        seen.Add(box.Text & ": " & If(message Is Nothing, "", message.GetValue(box)))
                        If pending.Count > 0 Then pending.Dequeue()(box) Else box.DialogResult = DialogResult.Yes
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' A reply that types text into an input box and presses one of its buttons.
    ''' </summary>
    Function Typing(ByVal text As String, Optional ByVal button As String = "OK") As Action(Of Form)
        Return Sub(box)
                   box.Controls.OfType(Of TextBox)().First().Text = text
                   box.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Adds each value through the text box and the Add button.
    ''' </summary>
    Sub Enter(ByVal form As SPC.frmChart, ParamArray values As Double())
        For Each value As Double In values
            form.txtData.Text = CStr(value)
            form.btnAdd.PerformClick()
        Next
    End Sub

    Function Column(ByVal form As SPC.frmChart, ByVal index As Integer) As String()
        Return form.lstData.Items.Cast(Of ListViewItem)().Select(Function(row) row.SubItems(index).Text).ToArray()
    End Function

End Module
