Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Opens Form1 as the program does, and answers the modal dialogs and boxes that its buttons open.
''' </summary>
Module Shown

    Function ShowForm1() As Form1
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Clicks the button while a timer waits for the first other open form, hands that form to
    ''' look, then closes it. Returns whether a form was found.
    ''' </summary>
    Function ClickAndClose(button As Button, look As Action(Of Form)) As Boolean
        Dim found As Form = Nothing
        Dim timer As New Timer() With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                found = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot button.FindForm())
                If found IsNot Nothing Then
                    timer.Stop()
                    look(found)
                    found.Close()
                End If
            End Sub
        timer.Start()
        button.PerformClick()
        timer.Dispose()
        Return found IsNot Nothing
    End Function

End Module

''' <summary>
''' Form1 shown, with txtFile naming a dataset in a new temporary folder, which Dispose closes and
''' deletes. Click gives back the status line that a button leaves.
''' </summary>
Public MustInherit Class DatasetInAFolder
    Implements IDisposable

    Protected ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly dataset As String = Path.Combine(folder, "test.vod")
    Protected ReadOnly form As Form1 = ShowForm1()

    Sub New()
        Directory.CreateDirectory(folder)
        form.txtFile.Text = dataset
    End Sub

    Protected Function Click(button As Button) As String
        button.PerformClick()
        Return form.txtStatus.Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        form.cmdClose.PerformClick()
        form.Dispose()
        Directory.Delete(folder, True)
    End Sub

End Class
