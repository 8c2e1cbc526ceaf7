Imports System.Diagnostics
Imports System.Windows.Forms
Imports Xunit

Public Class StartTests

    <Fact>
    Sub TheProgramStartsAndStaysUp()
        ' The built assembly runs as its own process under mono, with standard error redirected so
        ' its text can be checked.
        Dim start As New ProcessStartInfo("mono", """" & GetType(Form1).Assembly.Location & """") With {
            .UseShellExecute = False, .RedirectStandardError = True}
        Using program = Process.Start(start)
            ' Standard error is read asynchronously before the wait, so a full pipe cannot hold
            ' the program up.
            Dim errors = program.StandardError.ReadToEndAsync()
            Dim ended = program.WaitForExit(5000)
            ' A program that is still running after five seconds passes. It is killed and waited
            ' for so that the error text is complete.
            If Not ended Then program.Kill()
            program.WaitForExit()
            Assert.False(ended, "the program ended: " & errors.Result)
            Assert.DoesNotContain("Exception", errors.Result)
        End Using
    End Sub

    <Fact>
    Sub FileShowsTheOpenDialogAndACancelLeavesTheBoxEmpty()
        Using form = ShowForm1()
            form.txtFile.Text = "previous.vod"
            Dim title As String = Nothing
            ' ClickAndClose closes the open dialog without choosing a file, which acts as a cancel
            ' and empties txtFile.
            Assert.True(ClickAndClose(form.cmdFile, Sub(dialog) title = dialog.Text))
            Assert.Equal("Open", title)
            Assert.Equal("", form.txtFile.Text)
        End Using
    End Sub

End Class
