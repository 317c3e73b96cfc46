''' <summary>
''' A dialog that asks for two values at once.
''' </summary>
Public Class MultipleInputBox

    ''' <summary>
    ''' Shows the two labelled values for editing. On OK the edited values are handed back through
    ''' value1 and value2; on Cancel they are left as they were. The last argument is accepted for
    ''' the callers; the dialog needs nothing from it.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal title As String, ByVal label1 As String, ByVal label2 As String, ByVal default1 As String, ByVal default2 As String, ByRef value1 As String, ByRef value2 As String, ByVal flag As Boolean) As DialogResult
        Text = title
        lblValue1.Text = label1
        lblValue2.Text = label2
        txtValue1.Text = default1
        txtValue2.Text = default2
        Dim result As DialogResult = ShowDialog()
        If result = DialogResult.OK Then
            value1 = txtValue1.Text
            value2 = txtValue2.Text
        End If
        Return result
    End Function

End Class
