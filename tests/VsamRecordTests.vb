Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Form1's record jobs on a new dataset, created and opened with its buttons, each test in its own
''' temporary folder: Write, Read, the four browse buttons and Delete.
''' </summary>
Public Class VsamRecordTests
    Inherits DatasetInAFolder

    Private Const Ok As String = "Function completed successfully"
    Private Const NotFound As String = "Record not found"

    ''' <summary>
    ''' This runs after the base constructor has set txtFile, so each test starts with a new empty
    ''' dataset that is already open.
    ''' </summary>
    Sub New()
        form.cmdCreate.PerformClick()
        form.cmdOpen.PerformClick()
    End Sub

    Private Function Boxes() As TextBox()
        ' The boxes are in field order 1 to 6, and both Write and Read rely on that order.
        Return {form.txtData01, form.txtData02, form.txtData03, form.txtData04, form.txtData05, form.txtData06}
    End Function

    Private Function Write(key As String, ParamArray data As String()) As String
        form.txtKey.Text = key
        For i = 0 To 5
            ' Boxes without data get "", so nothing left from an earlier Write is written again.
            Boxes()(i).Text = If(i < data.Length, data(i), "")
        Next
        Return Click(form.cmdWrite)
    End Function

    ''' <summary>Reads the key with Read, from boxes cleared first, and gives back the six boxes.</summary>
    Private Function Read(key As String) As String()
        ' Clearing first shows that Read itself fills each box. An unset field stays "".
        For Each box In Boxes()
            box.Text = ""
        Next
        form.txtKey.Text = key
        form.cmdRead.PerformClick()
        Return Boxes().Select(Function(b) b.Text).ToArray()
    End Function

    <Fact>
    Sub WriteThenReadBackAllSixTypes()
        ' The values sit at type limits: -32768 is the Int16 minimum, 2147483647 is the Int32
        ' maximum, and 9000000000 fits only in Int64.
        Dim data = {"Ann", "-32768", "2147483647", "0.1", "1.5", "9000000000"}
        Assert.Equal("Write " & Ok, Write("k1", data))
        ' Closing and reopening makes Read get the record from the file.
        Click(form.cmdClose)
        Click(form.cmdOpen)
        Assert.Equal(data, Read("k1"))
        ' Read reports under the name Lookup.
        Assert.Equal("Lookup " & Ok, form.txtStatus.Text)
    End Sub

    <Fact>
    Sub ReadOfAMissingKeyIsNotFound()
        Write("k1", "Ann")
        form.txtKey.Text = "k2"
        Assert.Equal("Lookup " & NotFound, Click(form.cmdRead))
        ' A failed lookup leaves the typed key in the box.
        Assert.Equal("k2", form.txtKey.Text)
    End Sub

    <Fact>
    Sub BrowseGoesInKeyOrderBothWays()
        Write("b", "B")
        Write("c", "C")
        Write("a", "A")
        ' This joins the first word of the status (the operation's name), the key and field 1.
        Dim shown = Function(button As Button) Click(button).Split(" "c)(0) & " " & form.txtKey.Text & " " & form.txtData01.Text
        ' The records were written b, c, a, and browsing returns them in key order.
        Assert.Equal("First a A", shown(form.cmdFirst))
        Assert.Equal("Next b B", shown(form.cmdNext))
        Assert.Equal("Next c C", shown(form.cmdNext))
        Assert.Equal("Next " & NotFound, Click(form.cmdNext))
        Assert.Equal("Last c C", shown(form.cmdLast))
        Assert.Equal("Previous b B", shown(form.cmdPrevious))
        Assert.Equal("Previous a A", shown(form.cmdPrevious))
        Assert.Equal("Previous " & NotFound, Click(form.cmdPrevious))
        ' The Previous that failed leaves the position on a, so Next gives b.
        Assert.Equal("Next b B", shown(form.cmdNext))
    End Sub

    <Fact>
    Sub DeleteRemovesTheRecord()
        Write("k1", "Ann")
        ' Delete uses the key that Write left in txtKey. Afterwards Read and First find nothing,
        ' so the dataset is empty.
        Assert.Equal("Delete " & Ok, Click(form.cmdDelete))
        Assert.Equal("Delete " & NotFound, Click(form.cmdDelete))
        Assert.Equal("Lookup " & NotFound, Click(form.cmdRead))
        Assert.Equal("First " & NotFound, Click(form.cmdFirst))
    End Sub

    <Fact>
    Sub NumericBoxesTakeOnlyNumbersOfTheirTypeAndEmptyLeavesTheFieldUnset()
        ' Empty numeric boxes store no value and read back as "".
        Assert.Equal("Write " & Ok, Write("k1", "Ann", "", "", "", "", "7"))
        Assert.Equal({"Ann", "", "", "", "", "7"}, Read("k1"))
        ' "12x" is not a number, 9223372036854775808 is one past the Int64 maximum, and "five" is
        ' not a number. Each of these refuses the whole Write, so k2 is never found.
        Assert.Equal("Write Data validity check. Optionally functions.", Write("k2", "Bob", "12x", "2", "3", "4", "5"))
        Assert.Equal("Write Data validity check. Optionally functions.", Write("k2", "Bob", "1", "2", "3", "4", "9223372036854775808"))
        Assert.Equal("Write Data validity check. Optionally functions.", Write("k2", "Bob", "1", "2", "3", "4", "five"))
        form.txtKey.Text = "k2"
        Assert.Equal("Lookup " & NotFound, Click(form.cmdRead))
    End Sub

    <Fact>
    Sub AnEmptyKeyIsRefused()
        ' The empty key is refused, and no record is stored.
        Assert.Equal("Write Bad argument to function", Write("", "Ann"))
        Assert.Equal("First " & NotFound, Click(form.cmdFirst))
    End Sub

    <Fact>
    Sub WriteOnADatasetThatIsNotOpenIsABadHandle()
        Click(form.cmdClose)
        ' Once the dataset is closed, Write has no valid handle.
        Assert.Equal("Write Bad file handle", Write("k1", "Ann"))
    End Sub

End Class
