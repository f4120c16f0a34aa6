Imports FlashDownloader.Controls

''' <summary>
''' The rules that the jobs rest on: sorting, size texts, file names, size requests and the cells of
''' the list.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' Math.Sign reduces the comparer's result to -1, 0 or 1, and column 0 compares the items'
    ''' text.
    ''' </summary>
    Private Shared Function Compare(ByVal x As String, ByVal y As String, Optional ByVal order As SortOrder = SortOrder.Ascending) As Integer
        Return Math.Sign(New ListViewItemComparer(0, order).Compare(New ListViewItem(x), New ListViewItem(y)))
    End Function

    <Fact>
    Public Sub ComparerTriesDateThenWholeNumberThenText()
        ' Both texts are dates, so the earlier date sorts first.
        Assert.Equal(-1, Compare("2009-01-02", "2010-01-01"))
        ' As text "10" comes before "9"; as whole numbers it comes after.
        Assert.Equal(1, Compare("10", "9"))
        ' Numbers beyond Integer range still compare as numbers, not as text.
        Assert.Equal(1, Compare("3000000000", "4"))
        Assert.Equal(-1, Compare("absolute.swf", "bare.swf"))
        ' Descending flips the sign: as whole numbers "10" is after "9", so the result becomes -1.
        Assert.Equal(-1, Compare("10", "9", SortOrder.Descending))
        ' Equal items give 0 in either order.
        Assert.Equal(0, Compare("7", "7", SortOrder.Descending))
    End Sub

    <Fact>
    Public Sub ConvertByteSwitchesUnitAtItsThresholds()
        Dim form As New FrmMain()
        Assert.Equal("1023 Byte", form.ConvertByte(1023))
        ' Sizes below 1024 show in bytes. From 1024 on they show in KB: 1023999 / 1024 = 999.999,
        ' shown as 1000.
        Assert.Equal("1 KB", form.ConvertByte(1024))
        Assert.Equal("1000 KB", form.ConvertByte(1023999))
        ' 1024000 / 1048576 ≈ 0.977 shows as 0.98 MB, and 1024000000 / 1073741824 ≈ 0.954 shows as
        ' 0.95 GB. CStr keeps the current culture's decimal separator.
        Assert.Equal(CStr(0.98) & " MB", form.ConvertByte(1024000))
        Assert.Equal(CStr(0.95) & " GB", form.ConvertByte(1024000000))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub FileNameLosesEveryCharacterWindowsRejects()
        Dim form As New FrmMain()
        ' Each of the nine characters \ / : " < > ? * | becomes a space.
        Assert.Equal("a b c d e f g h i j.flv", form.ChangeToCorectFileName("a\b/c:d""e<f>g?h*i|j.flv"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub GetsizeGivesZeroWhenTheFileCannotBeHad()
        ServeSite()
        Dim form As New FrmMain()
        ' A 404 answer and a refused connection both give 0, while a served file gives its length.
        Assert.Equal(0, form.Getsize(Address & "missing.swf"))
        Assert.Equal(0, form.Getsize("http://127.0.0.1:1/nothing.swf"))
        Assert.Equal(600, form.Getsize(Address & "absolute.swf"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ListCellsHoldOnlyTheControlsEmbeddedInThem()
        Dim list As New ListViewEx()
        list.Columns.Add("Name")
        list.Columns.Add("Status")
        list.Items.Add("a").SubItems.Add("")
        list.Items.Add("b").SubItems.Add("")
        Dim own As New Button()
        Dim link As New LinkLabel()
        ' This button is added straight to Controls, so the list does not track it, and GetNewRow
        ' gives -1 for it.
        list.Controls.Add(own)
        list.AddEmbeddedControl(link, 1, 1)
        Assert.Same(link, list.GetEmbeddedControl(1, 1))
        Assert.Null(list.GetEmbeddedControl(1, 0))
        Assert.Equal(-1, list.GetNewRow(own))
        ' Removing item 0 moves the link's item to index 0, and GetNewRow follows it.
        list.Items(0).Remove()
        Assert.Equal(0, list.GetNewRow(link))
        ' Removing the button that was never embedded changes nothing, so only it is left in
        ' Controls.
        list.RemoveEmbeddedControl(own)
        list.RemoveEmbeddedControl(link)
        Assert.Equal({own}, list.Controls.Cast(Of Control)())
        list.Dispose()
    End Sub
End Class
