''' <summary>
''' Shows an about window with the assembly version, closed by either the link label or the Escape
''' key.
''' </summary>
Public Class About

    Private Sub lblClose_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblClose.LinkClicked

        Me.Close()

    End Sub

    Private Sub About_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Works because KeyPreview is set, so the form sees Escape before the focused control
        ' does.
        If e.KeyCode = Keys.Escape Then Me.Close()

    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblVersion.Text = "Version: " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString(2)
        ' With no border and the form's back colour, the text box looks like plain text.
        Me.txtText.BorderStyle = BorderStyle.None
        Me.txtText.BackColor = Me.BackColor

    End Sub
End Class
