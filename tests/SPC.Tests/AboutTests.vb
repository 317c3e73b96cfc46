''' <summary>
''' Clicks the About link on a chart form that is never shown, then reads the version label and text
''' while the modal box is open and closes it with Escape. Expects one box captioned "About", the
''' version as the first three characters of the assembly version, and text mentioning "control
''' chart".
''' </summary>
Public Class AboutTests

    <Fact>
    Sub AboutShowsVersionAndTextAndEscapeCloses()
        Dim form = NewChart()
        Dim version As String = "", text As String = ""
        Dim boxes = Answering(Sub() Run(form, "lblAbout_LinkClicked", form.lblAbout, Nothing),
            Sub(about)
                version = DirectCast(about, SPC.About).lblVersion.Text
                text = DirectCast(about, SPC.About).txtText.Text
                Run(about, "OnKeyDown", New KeyEventArgs(Keys.Escape))
            End Sub)
        Assert.Equal({"About: "}, boxes)
        Assert.Equal("Version: " & GetType(SPC.About).Assembly.GetName().Version.ToString().Substring(0, 3), version)
        Assert.Contains("control chart", text)
    End Sub

End Class
