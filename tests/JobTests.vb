Imports FlashDownloader.Controls

''' <summary>
''' One test for each of the program's jobs, run through FrmMain as the program builds it.
''' </summary>
Public Class JobTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with its own main window and
    ''' empty save folder, and Dispose runs after it.
    ''' </summary>
    Private ReadOnly Form As FrmMain = MainForm()
    Private ReadOnly List As ListViewEx = Find(Form, "ListView1")
    ''' <summary>
    ''' A GUID in the folder name keeps each test's saved files apart.
    ''' </summary>
    Private ReadOnly SaveFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "flashdownloader-save-" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        ' The recursive delete also takes away the bin folder that the shop test makes.
        Directory.Delete(SaveFolder, True)
    End Sub

    Private Sub Scan(ByVal address As String)
        Find(Form, "TxtURL").Text = address
        Find(Form, "BtnScan").PerformClick()
    End Sub

    ''' <summary>
    ''' ServeSite restores the page first, so each test that adds a link adds it to a fresh
    ''' index.html. The save folder is set only after the scan has run.
    ''' </summary>
    Private Sub ScanTheSiteToSave(Optional ByVal extraLink As String = Nothing)
        ServeSite()
        ' Appending a movie param tag makes the scan find one more link, which here can point to
        ' another server.
        If extraLink IsNot Nothing Then File.AppendAllText(Path.Combine(Site, "index.html"), "<param name=""movie"" value=""" & extraLink & """>")
        Scan(Address)
        Find(Form, "TxtSavePath").Text = SaveFolder
    End Sub

    Private Function Rows() As IEnumerable(Of ListViewItem)
        Return List.Items.Cast(Of ListViewItem)()
    End Function

    ''' <summary>
    ''' Single fails the test when no row, or more than one row, has the name.
    ''' </summary>
    Private Function Row(ByVal name As String) As ListViewItem
        Return Rows().Single(Function(i) i.Text = name)
    End Function

    ''' <summary>
    ''' Clicks the link in the row's Status cell and waits until the cell shows the given text.
    ''' </summary>
    Private Function Download(ByVal name As String, ByVal result As String) As Control
        ' Column 2 is the Status cell. The row index is looked up on each call because sorting
        ' moves rows.
        Raise(List.GetEmbeddedControl(2, Row(name).Index), "OnClick", EventArgs.Empty)
        ' The cell's control can be replaced while downloading, so it is fetched again on each
        ' poll. The failure message names the row and the text it waited for.
        Assert.True(Pump(Function() List.GetEmbeddedControl(2, Row(name).Index).Text = result), name & ": " & result)
        Return List.GetEmbeddedControl(2, Row(name).Index)
    End Function

    <Fact>
    Public Sub StartShowsTheMainWindowWithItsResources()
        Assert.True(Form.Visible)
        Assert.NotEmpty(Form.Text.Trim())
        Assert.NotNull(Form.Icon)
        Assert.NotNull(Find(Form, "PictureBox1").Image)
        Dim buttons As ToolStripItemCollection = Find(Form, "ToolStrip1").Items
        ' Item 0 opens the shop and item 1 the about box, as the later tests use them.
        Assert.Equal(2, buttons.Count)
        Assert.NotNull(buttons(0).Image)
        Assert.NotNull(buttons(1).Image)
        ' The resource property is not public and is Shared, so it is read through reflection with
        ' NonPublic and Static.
        Dim download As Bitmap = GetType(FrmMain).Assembly.GetType("FlashDownloader.My.Resources.Resources").GetProperty("DOWNLOAD", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Assert.Equal(New Size(128, 128), download.Size)
        Assert.Equal({"Name", "Size", "Status", "Transfer rate"}, List.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
    End Sub

    <Fact>
    Public Sub WithoutDesktopCompositionThePlainLabelsAndPictureShow()
        ' Where desktop composition is not on, the labels and picture must stay visible as drawn
        ' by the designer.
        For Each name As String In {"PictureBox1", "Label3", "Label4", "Label5", "Label6", "LblStatus", "LblName", "LblSize", "LblInfo"}
            Assert.True(Find(Form, name).Visible, name)
        Next
    End Sub

    <Fact>
    Public Sub ScanListsEveryLinkOnThePageAndARescanStartsAfresh()
        ServeSite()
        Scan(Address)
        ' The rescan reads the page over https; the links it builds keep that scheme.
        Net.WebRequest.RegisterPrefix("https://127.0.0.1:8765/", New PlainHttp())
        Scan("https://127.0.0.1:8765/")
        ' Six items and not twelve, so the second scan replaced the first one's rows.
        Assert.Equal("Scan Finsh. Item Found = 6", Find(Form, "LblStatus").Text)
        Dim listed = Rows().Select(Function(i) i.Text & "|" & i.SubItems(1).Text)
        ' Rows follow the order of the page. Sizes come from the served lengths, and missing.swf
        ' shows 0 Byte because its size cannot be had.
        Assert.Equal({"Sample Clip.flv|" & Form.ConvertByte(1300), "absolute.swf|600 Byte", "dotted.swf|" & Form.ConvertByte(1100), "rooted.swf|900 Byte", "bare.swf|" & Form.ConvertByte(2100), "missing.swf|0 Byte"}, listed)
        ' Each row holds one Download link, and nothing of the first scan is left.
        Dim links = List.Controls.OfType(Of LinkLabelEX)().ToList()
        Assert.Equal(6, links.Count)
        ' Each of rows 0 to 5 holds exactly one of the six links.
        Assert.Equal(Enumerable.Range(0, 6), links.Select(Function(l) List.GetNewRow(l)).OrderBy(Function(r) r))
        Assert.All(links, Sub(l) Assert.Equal("Download", l.Text))
        ' The clip's link keeps the http address it has, while rooted.swf's link takes the scheme
        ' and host of the https address that was scanned.
        Assert.Equal(Address & "videoplayback?id=clip", CType(List.GetEmbeddedControl(2, 0), LinkLabelEX).URL)
        Assert.Equal("https://127.0.0.1:8765/rooted.swf", CType(List.GetEmbeddedControl(2, Row("rooted.swf").Index), LinkLabelEX).URL)
    End Sub

    <Fact>
    Public Sub ScanTellsOfAMissingOrWrongAddressAndOfAFailedPage()
        ' Three cases: empty text, a scheme that is not accepted, and a port where nothing
        ' listens. For the last, the message text comes from the system, so only its presence is
        ' checked.
        Assert.Equal("Please enter address", AnswerMsgBox(Sub() Scan("")))
        Assert.Equal("Invaild address", AnswerMsgBox(Sub() Scan("ftp://x")))
        Assert.NotEmpty(AnswerMsgBox(Sub() Scan("http://127.0.0.1:1/")))
        Assert.Equal("Scan Invaild.", Find(Form, "LblStatus").Text)
    End Sub

    <Fact>
    Public Sub DownloadSavesTheServedFileAndMarksTheRowComplete()
        ScanTheSiteToSave()
        ' A finished row holds a plain Label, so it can no longer be clicked.
        Assert.IsType(Of Label)(Download("bare.swf", "Complete"))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Site, "bare.swf")), File.ReadAllBytes(Path.Combine(SaveFolder, "bare.swf")))
        Dim size As String = Form.ConvertByte(2100)
        ' The tooltip reads done of total with the percent.
        Assert.Equal(size & " of " & size & " (100 %)", Row("bare.swf").ToolTipText)
    End Sub

    <Fact>
    Public Sub AFailedDownloadOffersARetryThatDownloadsAgain()
        ScanTheSiteToSave()
        ' The server answers 404, and the cell stays a LinkLabelEX, so it can be clicked again.
        Assert.IsType(Of LinkLabelEX)(Download("missing.swf", "Error-Redownload"))
        ' The file now exists on the server, so the retry can succeed.
        File.Copy(Path.Combine(Site, "bare.swf"), Path.Combine(Site, "missing.swf"))
        Download("missing.swf", "Complete")
        Assert.Equal(File.ReadAllBytes(Path.Combine(Site, "bare.swf")), File.ReadAllBytes(Path.Combine(SaveFolder, "missing.swf")))
    End Sub

    <Fact>
    Public Sub AReplyWithoutALengthHoldsScanUntilItEndsAndABrokenOneCanBeRetried()
        ' The queue is shared by every connection on port 8766. Each connection takes parts from
        ' it until it takes Nothing.
        Dim parts As Concurrent.BlockingCollection(Of String) = ServeChunks()
        ' A zero-length chunk, "0" followed by CRLF CRLF, ends a chunked body.
        Dim ending As String = Chunk("")
        ' The scan asks for the size first.
        parts.Add(ending) : parts.Add(Nothing)
        ' The two parts queued above answer the size request that this scan makes.
        ScanTheSiteToSave("http://127.0.0.1:8766/chunked.swf")
        Dim scan As Button = Find(Form, "BtnScan")
        ' The download gets this one chunk and then waits on the queue, so it stays running while
        ' the checks below are made.
        parts.Add(Chunk("a"))
        Dim message As String = AnswerMsgBox(Sub()
                                                 Raise(List.GetEmbeddedControl(2, Row("chunked.swf").Index), "OnClick", EventArgs.Empty)
                                                 Assert.True(Pump(Function() Not scan.Enabled), "Scan during the download")
                                                 ' "zz" is not a hex chunk size, so the transfer
                                                 ' breaks, and Nothing closes the connection.
                                                 parts.Add("zz" & vbCrLf) : parts.Add(Nothing)
                                                 Assert.True(Pump(Function() List.GetEmbeddedControl(2, Row("chunked.swf").Index).Text = "Error-Redownload"))
                                             End Sub)
        Assert.NotEmpty(message)
        ' Scan is enabled again once the failed download has ended.
        Assert.True(Pump(Function() scan.Enabled))
        ' The retry writes the same file, which the broken transfer must have let go.
        Dim body As New String("b"c, 1000)
        ' Chunk writes the 1000 characters with the size line "3E8", which is 1000 in hex.
        parts.Add(Chunk(body)) : parts.Add(ending) : parts.Add(Nothing)
        Download("chunked.swf", "Complete")
        Assert.Equal(body, File.ReadAllText(Path.Combine(SaveFolder, "chunked.swf")))
    End Sub

    <Fact>
    Public Sub SortingKeepsEveryControlAndRunningDownloadOnItsOwnRow()
        ScanTheSiteToSave()
        Download("absolute.swf", "Complete")
        ' A large file keeps its download running while the list is sorted.
        File.WriteAllBytes(Path.Combine(Site, "videoplayback"), New Byte(6000000) {})
        Raise(List.GetEmbeddedControl(2, Row("Sample Clip.flv").Index), "OnClick", EventArgs.Empty)
        ' Val reads the number at the start of the cell's text, and 0 when the text does not start
        ' with a number.
        Dim percent As Func(Of Double) = Function() Val(Row("Sample Clip.flv").SubItems(2).Text)
        Assert.True(Pump(Function() percent() > 0))
        ' The first click on column 0 sorts by name in ascending order; the second click below
        ' reverses it.
        Raise(List, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"absolute.swf", "bare.swf", "dotted.swf", "missing.swf", "rooted.swf", "Sample Clip.flv"}, Rows().Select(Function(i) i.Text))
        Dim before As Double = percent()
        ' Progress still rises after the sort, so the running download's control moved with its
        ' row.
        Assert.True(Pump(Function() percent() > before + 1))
        Assert.Equal("600 Byte", Row("absolute.swf").SubItems(1).Text)
        Raise(List, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"Sample Clip.flv", "rooted.swf", "missing.swf", "dotted.swf", "bare.swf", "absolute.swf"}, Rows().Select(Function(i) i.Text))
        ' The controls are placed on WM_PAINT, so the test waits until each control's bounds equal
        ' its Status cell's bounds.
        Assert.True(Pump(Function() Rows().All(Function(i) i.SubItems(2).Bounds = List.GetEmbeddedControl(2, i.Index).Bounds)))
        Assert.IsType(Of ProgressBarEX)(List.GetEmbeddedControl(2, Row("Sample Clip.flv").Index))
        Assert.IsType(Of Label)(List.GetEmbeddedControl(2, Row("absolute.swf").Index))
        ' A longer timeout, because this file is large.
        Assert.True(Pump(Function() List.GetEmbeddedControl(2, Row("Sample Clip.flv").Index).Text = "Complete", 60))
    End Sub

    <Fact>
    Public Sub DetailsShowTheSelectedRow()
        ServeSite()
        Scan(Address)
        Row("rooted.swf").Selected = True
        Assert.True(Pump(Function() Find(Form, "LblName").Text = "rooted.swf"))
        Assert.Equal("900 Byte", Find(Form, "LblSize").Text)
        ' The info label copies the row's tooltip text.
        Assert.Equal(Row("rooted.swf").ToolTipText, Find(Form, "LblInfo").Text)
    End Sub

    <Fact>
    Public Sub ChosenFolderShowsInTheSaveFolderBox()
        ' Mono shows the folder dialog as a DialogForm; its private owner field holds the
        ' FolderBrowserDialog, whose path is set before its OK button is clicked.
        Answer(Sub() Find(Form, "BtnPath").PerformClick(), "DialogForm", Sub(dialogForm)
                                                                           Dim dialog As FolderBrowserDialog = Field(dialogForm, "owner")
                                                                           dialog.SelectedPath = SaveFolder
                                                                           CType(Field(dialog, "okButton"), Button).PerformClick()
                                                                       End Sub)
        Assert.Equal(SaveFolder, Find(Form, "TxtSavePath").Text)
    End Sub

    <Fact>
    Public Sub HintShowsInAnEmptyBoxOnly()
        Dim box As TextBoxEX = Find(Form, "TxtURL")
        Dim hint As Label = box.Controls(0)
        Assert.Equal("Address to Sacn", hint.Text)
        Assert.True(hint.Visible)
        box.Focus()
        ' While the box has focus, the hint stays hidden even after the text is emptied.
        box.Text = "http://x/"
        Assert.False(hint.Visible)
        box.Text = ""
        Assert.False(hint.Visible)
        Find(Form, "BtnScan").Focus()
        ' The hint comes back only once focus has left the empty box.
        Assert.True(Pump(Function() hint.Visible))
        ' Clicking the hint hides it and moves focus into the box.
        Raise(hint, "OnClick", EventArgs.Empty)
        Assert.False(hint.Visible)
        Assert.True(Pump(Function() box.Focused))
    End Sub

    <Fact>
    Public Sub AboutButtonOpensAboutBoxAndOkClosesIt()
        CType(Find(Form, "ToolStrip1"), ToolStrip).Items(1).PerformClick()
        Dim about As AboutBox1 = Application.OpenForms.OfType(Of AboutBox1)().Single()
        Assert.True(Pump(Function() about.Visible))
        Assert.Equal(My.Application.Info.ProductName, Find(about, "LabelProductName").Text)
        Assert.Equal("Version " & Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString(), Find(about, "LabelVersion").Text)
        Find(about, "OKButton").PerformClick()
        Assert.True(Pump(Function() about.IsDisposed))
    End Sub

    <Fact>
    Public Sub ShopButtonAsksTheShellHandlerToOpenTheShop()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(SaveFolder, "bin")).FullName
        Dim handler As String = Path.Combine(folder, "rundll32.exe")
        ' The fake rundll32 is a shell script that writes its arguments to a .args file beside it.
        File.WriteAllText(handler, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & handler & ".args""" & vbLf)
        Process.Start("chmod", "+x """ & handler & """").WaitForExit()
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting the folder first on PATH, with the Unix ":" separator, makes the shop button run
        ' the fake handler.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & searchPath)
        Try
            CType(Find(Form, "ToolStrip1"), ToolStrip).Items(0).PerformClick()
            ' The script runs in its own process, so the test waits until the file has content.
            Assert.True(Pump(Function() File.Exists(handler & ".args") AndAlso File.ReadAllText(handler & ".args") <> ""))
        Finally
            ' PATH is restored even when the wait fails.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
        Assert.Equal("url.dll,FileProtocolHandler http://shop.example/shop_en.html", File.ReadAllText(handler & ".args").Trim())
    End Sub
End Class
