Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The upper part of Form1 on a dataset file: Create, Open, Close, Kill and Info, each test in
''' its own temporary folder.
''' </summary>
Public Class VsamFileTests
    Inherits DatasetInAFolder

    <Fact>
    Sub CreateMakesTheDatasetOnceOnly()
        ' Each status line is the operation's name followed by its message.
        Assert.Equal("Create Function completed successfully", Click(form.cmdCreate))
        Assert.True(File.Exists(dataset))
        ' A second Create on the same path is refused, and the existing file is kept.
        Assert.Equal("Create Attempt to create a dataset that already exists", Click(form.cmdCreate))
    End Sub

    <Fact>
    Sub OpenFindsOnlyADataset()
        Click(form.cmdCreate)
        Assert.Equal("Open Function completed successfully", Click(form.cmdOpen))
        form.txtFile.Text = Path.Combine(folder, "missing.vod")
        ' Open tells a missing file apart from a file that exists but is not a dataset.
        Assert.Equal("Open Record not found", Click(form.cmdOpen))
        form.txtFile.Text = Path.Combine(folder, "plain.txt")
        File.WriteAllText(form.txtFile.Text, "not a dataset")
        Assert.Equal("Open Bad file format, or attempt to open non-VBISAM file", Click(form.cmdOpen))
    End Sub

    <Fact>
    Sub CloseEndsTheOpenHandle()
        Click(form.cmdCreate)
        Click(form.cmdOpen)
        Assert.Equal("Close Function completed successfully", Click(form.cmdClose))
        ' After the first Close the handle is gone, so a second Close reports it as bad.
        Assert.Equal("Close Bad file handle", Click(form.cmdClose))
    End Sub

    <Fact>
    Sub KillDeletesTheDatasetFile()
        Click(form.cmdCreate)
        ' Kill removes the file from the folder. A second Kill then finds nothing to delete.
        Assert.Equal("Kill Function completed successfully", Click(form.cmdKill))
        Assert.False(File.Exists(dataset))
        Assert.Equal("Kill Record not found", Click(form.cmdKill))
    End Sub

    <Fact>
    Sub InfoWithNoDatasetOpenSaysSo()
        ' With nothing open, Info reports on the status line, which Click returns.
        Assert.Equal("No open database", Click(form.cmdInfo))
    End Sub

    <Fact>
    Sub InfoShowsTheControlBlockOfTheOpenDataset()
        Click(form.cmdCreate)
        Click(form.cmdOpen)
        Dim title As String = Nothing, text As String = Nothing
        ' Info opens a message box that has the title Cb. ClickAndClose reads that box and closes
        ' it.
        Assert.True(ClickAndClose(form.cmdInfo,
            Sub(box)
                title = box.Text
                ' The message text is read by reflection from the box's non-public field
                ' msgbox_text.
                text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
            End Sub))
        Assert.Equal("Cb", title)
        ' Only the start is compared: the file path, the access mode, the group size and a record
        ' count of 0, then six fields, one per type, each with its type sign, a width and a
        ' letter.
        Assert.StartsWith("File: " & dataset & vbCrLf & "Access mode: 3" & vbCrLf & "Group size: 2048" & vbCrLf & "Records: 0" & vbCrLf &
                          "Field 1: String $ 20 L" & vbCrLf & "Field 2: Int16 % 6 R" & vbCrLf & "Field 3: Int32 & 11 R" & vbCrLf &
                          "Field 4: Float32 ! 20 R" & vbCrLf & "Field 5: Float64 # 20 R" & vbCrLf & "Field 6: Int64 @ 20 R" & vbCrLf, text)
    End Sub

End Class
