''' <summary>
''' Tests amending and deleting list entries on a new chart form, checking the list columns and the
''' average after each change. In single-column mode an input box takes the new value. In
''' double-column mode the MultipleInputBox takes the label and the value, opening pre-filled with
''' the selected entry. Cancel, a refused answer or No leaves the data as it was.
''' </summary>
Public Class AmendTests

    Private Const SelectOne As String = "Please select an item: Please select an entry from the list by clicking on it"

    <Fact>
    Sub AmendingOneColumnChangesTheEntryAndFigures()
        Dim form = NewChart()
        Enter(form, 10, 12, 11)
        form.lstData.Items(1).Selected = True
        ' Amending entry 2 from 12 to 14 makes the average (10 + 14 + 11) / 3 = 11.67.
        Assert.Equal({"Amend item: "}, Answering(Sub() form.btnAmendItem.PerformClick(), Typing("14")))
        Assert.Equal({"10", "14", "11"}, Column(form, 2))
        Assert.Equal("Average: 11.67", form.lblAverage.Text)

        form.lstData.Items(1).Selected = True
        ' Cancel must leave 14 in place, as the column check after the refused "abc" confirms.
        Answering(Sub() form.btnAmendItem.PerformClick(), Typing("20", "Cancel"))
        form.lstData.Items(1).Selected = True
        Assert.Equal({"Amend item: ", "Invalid entry: Please enter a valid number"}, Answering(Sub() form.btnAmendItem.PerformClick(), Typing("abc")))
        Assert.Equal({"10", "14", "11"}, Column(form, 2))
    End Sub

    <Fact>
    Sub AmendingTwoColumnsUsesTheDialog()
        Dim form = NewChart()
        form.btnSwitch.PerformClick()
        My.Computer.Clipboard.SetText("Mon" & vbTab & "10" & vbCrLf & "Tue" & vbTab & "12" & vbCrLf & "Wed" & vbTab & "11" & vbCrLf)
        form.btnPasteMultiple.PerformClick()
        ' Builds a handler that checks the dialog opened pre-filled with the selected Tue/12
        ' entry, then fills in label and value and presses OK or Cancel.
        Dim amend = Function(label As String, value As String, button As String) _
            Sub(box As Form)
                Dim dialog = DirectCast(box, SPC.MultipleInputBox)
                Assert.Equal({"Tue", "12"}, {dialog.txtValue1.Text, dialog.txtValue2.Text})
                dialog.txtValue1.Text = label
                dialog.txtValue2.Text = value
                If button = "OK" Then dialog.btnOK.PerformClick() Else dialog.btnCancel.PerformClick()
            End Sub

        form.lstData.Items(1).Selected = True
        Answering(Sub() form.btnAmendItem.PerformClick(), amend("Thu", "20", "Cancel"))
        Assert.Equal({"Mon", "Tue", "Wed"}, Column(form, 1))
        Assert.Equal({"10", "12", "11"}, Column(form, 2))

        form.lstData.Items(1).Selected = True
        ' OK replaces both the label and the value of the selected entry with one box shown, and
        ' the average becomes 35 / 3 = 11.67.
        Assert.Equal({"Amend Entries: "}, Answering(Sub() form.btnAmendItem.PerformClick(), amend("Thu", "14", "OK")))
        Assert.Equal({"Mon", "Thu", "Wed"}, Column(form, 1))
        Assert.Equal({"10", "14", "11"}, Column(form, 2))
        Assert.Equal("Average: 11.67", form.lblAverage.Text)
    End Sub

    <Fact>
    Sub DeletingRemovesTheEntryAndRenumbers()
        Dim form = NewChart()
        Enter(form, 10, 12, 11, 13)
        form.lstData.Items(1).Selected = True
        ' Answering No to the confirmation keeps all four entries.
        Answering(Sub() form.btnDeleteEntry.PerformClick(), Sub(box) box.DialogResult = DialogResult.No)
        Assert.Equal(4, form.lstData.Items.Count)

        form.lstData.Items(1).Selected = True
        Assert.Equal({"Delete entry?: Are you sure you want to delete this entry?"}, Answering(Sub() form.btnDeleteEntry.PerformClick()))
        ' Accepting deletes the 12 and renumbers the rest 1 to 3, giving an average of (10 + 11 +
        ' 13) / 3 = 11.33.
        Assert.Equal({"1", "2", "3"}, Column(form, 1))
        Assert.Equal({"10", "11", "13"}, Column(form, 2))
        Assert.Equal("Average: 11.33", form.lblAverage.Text)
    End Sub

    <Fact>
    Sub AmendAndDeleteAskForASelection()
        Dim form = NewChart()
        Enter(form, 10, 12)
        ' With nothing selected, both buttons only ask for a selection and remove nothing.
        Assert.Equal({SelectOne}, Answering(Sub() form.btnAmendItem.PerformClick()))
        Assert.Equal({SelectOne}, Answering(Sub() form.btnDeleteEntry.PerformClick()))
        Assert.Equal(2, form.lstData.Items.Count)
    End Sub

End Class
