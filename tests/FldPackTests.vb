Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The lower part of Form1: Replace, Insert, Delete and Extract on Current String, with the
''' delimiters that Form1_Load sets.
''' </summary>
Public Class FldPackTests
    Implements IDisposable

    ''' <summary>
    ''' Attributes are split by "-|-", values by " * " and subvalues by "%". Attribute 2 holds three
    ''' values, and its second value holds two subvalues, so the tests can reach every level.
    ''' </summary>
    Private Const Sample As String = "a-|-b1 * b2%x * b3-|-c"
    ''' <summary>
    ''' As a field initializer, this shows a new form for each test instance, and Dispose closes it
    ''' after the test.
    ''' </summary>
    Private ReadOnly form As Form1 = ShowForm1()

    ''' <summary>
    ''' Fills the three position boxes and New Data, clicks the button and gives back Current
    ''' String, as the next click finds it.
    ''' </summary>
    Private Function Click(button As Button, att As String, val As String, sval As String, Optional data As String = "") As String
        form.AttNum.Text = att
        form.ValNum.Text = val
        form.SvalNum.Text = sval
        form.NewData.Text = data
        ' The button reads all four boxes and writes its result back into CurData, so the next
        ' Click starts from the changed string.
        button.PerformClick()
        Return form.CurData.Text
    End Function

    Private Function Extracted(att As String, val As String, sval As String) As String
        ' Extract leaves Current String as it is and writes the element into New Data, so that box
        ' is returned instead.
        Click(form.Extract, att, val, sval)
        Return form.NewData.Text
    End Function

    <Fact>
    Sub ExtractPutsTheElementIntoNewData()
        form.CurData.Text = Sample
        ' A 0 in a lower box means the whole element one level up: "2","0","0" gives all of
        ' attribute 2, and "2","2","0" gives its second value with both subvalues.
        Assert.Equal("b1 * b2%x * b3", Extracted("2", "0", "0"))
        Assert.Equal("b2%x", Extracted("2", "2", "0"))
        Assert.Equal("x", Extracted("2", "2", "2"))
        Assert.Equal(Sample, form.CurData.Text)
    End Sub

    <Fact>
    Sub ReplaceRewritesCurrentStringForTheNextClick()
        form.CurData.Text = Sample
        ' Only subvalue x is swapped for Y, and every delimiter stays in place.
        Assert.Equal("a-|-b1 * b2%Y * b3-|-c", Click(form.RePlace, "2", "2", "2", "Y"))
        Assert.Equal("b2%Y", Extracted("2", "2", "0"))
    End Sub

    <Fact>
    Sub InsertAddsTheNewElementBeforeThePosition()
        form.CurData.Text = Sample
        ' Insert puts N before value 2 with one " * ", so b2%x becomes value 3. Inserting at
        ' attribute 1 puts z and one "-|-" in front.
        Assert.Equal("a-|-b1 * N * b2%x * b3-|-c", Click(form.InSert, "2", "2", "0", "N"))
        Assert.Equal("z-|-a-|-b1 * N * b2%x * b3-|-c", Click(form.InSert, "1", "0", "0", "z"))
    End Sub

    <Fact>
    Sub DeleteRemovesTheElementAndOneDelimiter()
        form.CurData.Text = Sample
        ' One value delimiter goes with b2%x. Deleting the last attribute then takes "-|-c" with
        ' it.
        Assert.Equal("a-|-b1 * b3-|-c", Click(form.Delete, "2", "2", "0"))
        Assert.Equal("a-|-b1 * b3", Click(form.Delete, "3", "0", "0"))
    End Sub

    <Fact>
    Sub PositionsPastTheEndArePaddedOrFindNothing()
        form.CurData.Text = Sample
        ' Positions past the end extract an empty string.
        Assert.Equal("", Extracted("4", "0", "0"))
        Assert.Equal("", Extracted("2", "2", "3"))
        ' On the three attributes of Sample, a Replace at attribute 5 adds an empty attribute 4
        ' and puts e at 5. Insert past the end gives the same string.
        Assert.Equal(Sample & "-|--|-e", Click(form.RePlace, "5", "0", "0", "e"))
        form.CurData.Text = Sample
        Assert.Equal(Sample & "-|--|-e", Click(form.InSert, "5", "0", "0", "e"))
        form.CurData.Text = ""
        ' From an empty string, value 1 and subvalue 1 of value 2 are padded in as empty elements
        ' before s.
        Assert.Equal(" * %s", Click(form.RePlace, "1", "2", "2", "s"))
    End Sub

    <Fact>
    Sub MinusOneAppendsOnlyAsTheLastPosition()
        form.CurData.Text = Sample
        ' Here -1 appends after the last value of attribute 3, and on the next line after the last
        ' attribute.
        Assert.Equal("a-|-b1 * b2%x * b3-|-c * d", Click(form.RePlace, "3", "-1", "0", "d"))
        Assert.Equal("a-|-b1 * b2%x * b3-|-c * d-|-z", Click(form.InSert, "-1", "0", "0", "z"))
        Dim before = form.CurData.Text
        ' Once -1 is followed by a nonzero position, Replace and Delete change nothing and Extract
        ' finds nothing.
        Assert.Equal(before, Click(form.RePlace, "-1", "1", "0", "q"))
        Assert.Equal(before, Click(form.Delete, "-1", "0", "0"))
        Assert.Equal("", Extracted("-1", "0", "0"))
    End Sub

    <Fact>
    Sub DeletePastTheEndLeavesTheStringAsItWas()
        form.CurData.Text = Sample
        Assert.Equal(Sample, Click(form.Delete, "9", "0", "0"))
        ' Attribute 2 has only three values, so value 4 is past the end, just as attribute 9 is.
        Assert.Equal(Sample, Click(form.Delete, "2", "4", "0"))
    End Sub

    <Fact>
    Sub EmptyBoxesChangeNothing()
        form.CurData.Text = Sample
        For Each button In {form.RePlace, form.InSert, form.Delete}
            ' Even with New Data filled in, empty position boxes leave Current String unchanged.
            Assert.Equal(Sample, Click(button, "", "", "", "new"))
        Next
        Assert.Equal("", Extracted("", "", ""))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

End Class
