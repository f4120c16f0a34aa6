' Scans a web page for video and Flash (.swf) links, lists them in ListView1 with their sizes, and
' downloads chosen ones into the folder in TxtSavePath. BtnScan_Click parses the page and calls
' AddFile, which embeds a LinkLabelEX in column 2 of each row. Clicking that link swaps in a
' ProgressBarEX named after the URL and starts a BackgroundWorkerEX running Download. Download
' streams the response to disk and marshals every progress update and its final result back to the
' UI thread through ChangeTexts and DownloadComplete. Embedded controls and workers carry a Row
' that must be refreshed with GetNewRow after a sort, and IsDownload, read by Timer1_Tick, keeps
' scanning off while a progress bar remains.
Imports System.Net
Imports System.ComponentModel
Imports System.IO

Public Class FrmMain
    ''' <summary>
    ''' Set to True when a download starts and recomputed by DownloadComplete; Timer1_Tick disables
    ''' BtnScan while it holds, since a scan clears every row and embedded control.
    ''' </summary>
    Private IsDownload As Boolean = False
    ''' <summary>
    ''' Turns a byte count into text with two decimals. The tier thresholds are decimal thousands of
    ''' 1024, while the divisors are powers of 1024, so 1,500 gives "1.46 KB" and 2,000,000 lands in
    ''' the MB tier as "1.91 MB". Negative values, such as the -1 Getsize passes on for an unknown
    ''' length, stay in the first branch as "-1 Byte".
    ''' </summary>
    Public Function ConvertByte(ByVal Length As Integer) As String
        On Error Resume Next
        Dim _Size As String = ""
        If Length < 1024 Then
            _Size = CStr(Length) + " Byte"
        ElseIf Length < 1024000 Then
            _Size = CStr(Math.Round(Length / 1024, 2)) + " KB"
        ElseIf Length < 1024000000 Then
            _Size = CStr(Math.Round(Length / 1048576, 2)) + " MB"
        Else
            _Size = CStr(Math.Round(Length / 1073741824, 2)) + " GB"
        End If
        Return _Size
    End Function
    ''' <summary>
    ''' Runs on the UI thread through ChangeTextsSafe, called by Download once before the first read
    ''' and again after every read. sender is the BackgroundWorkerEX; position, length and speed are
    ''' bytes and bytes per second.
    ''' </summary>
    Public Sub ChangeTexts(ByVal sender As Object, ByVal URL As String, ByVal position As Integer, ByVal length As Long, ByVal percent As Integer, ByVal speed As Double, ByVal Row As Integer)
        On Error Resume Next
        ' The progress bar is found by Name, which LinkLabel_Click sets to the URL. Its Row is
        ' copied back to the worker first, so after a column sort this update already targets the
        ' row the item moved to.
        For Each Item As Object In Me.ListView1.Controls
            If Item.Name = URL Then
                Item.Value = percent
                sender.Row = Item.Row
                Row = Item.Row
            End If
        Next
        ListView1.Items(Row).SubItems(1).Text = ConvertByte(length)
        ListView1.Items(Row).SubItems(2).Text = percent
        ' Timer1_Tick copies this tooltip into LblInfo for the selected row, e.g. 1,500 of 3,000
        ' bytes shows "1.46 KB of 2.93 KB (50 %)".
        ListView1.Items(Row).ToolTipText = ConvertByte(position) + " of " + ConvertByte(length) + " (" + CStr(percent) + " %)"
        ' Speed stays 0 until Download has timed its first five reads.
        If speed = 0 Then
            ListView1.Items(Row).SubItems(3).Text = "calculating..."
        Else
            ListView1.Items(Row).SubItems(3).Text = ConvertByte(speed) + "/s"
        End If
    End Sub
    ''' <summary>
    ''' Called on the UI thread once per download. Canceled is True for any failure, and the row
    ''' then gets a LinkLabelEX wired to LinkLabel_Click again, so the same URL can be fetched anew;
    ''' otherwise a plain "Complete" label replaces the bar.
    ''' </summary>
    Public Sub DownloadComplete(ByVal URL As String, ByVal Row As Integer, ByVal Canceled As Boolean)
        On Error Resume Next
        If Canceled = True Then
            ' GetEmbeddedControl(2, Row) is the progress bar added by LinkLabel_Click, so Row must
            ' be the row's current index.
            Me.ListView1.RemoveEmbeddedControl(Me.ListView1.GetEmbeddedControl(2, Row))
            Dim Lnk As New Controls.LinkLabelEX
            Lnk.BackColor = Color.Transparent
            Lnk.Text = "Error-Redownload"
            Lnk.Row = Row
            Lnk.URL = URL
            AddHandler Lnk.Click, AddressOf LinkLabel_Click
            Me.ListView1.AddEmbeddedControl(Lnk, 2, Row)
            Me.ListView1.Refresh()
        Else
            Me.ListView1.RemoveEmbeddedControl(Me.ListView1.GetEmbeddedControl(2, Row))
            Dim L As New Label
            L.BackColor = Color.Transparent
            L.Text = "Complete"
            Me.ListView1.AddEmbeddedControl(L, 2, Row)
            Me.ListView1.Refresh()
        End If
        ' A progress bar stands in the list only while its download runs.
        IsDownload = Me.ListView1.Controls.OfType(Of Controls.ProgressBarEX).Any()
    End Sub
    ''' <summary>
    ''' Makes its own GET request only to read the content length and closes the response without
    ''' reading the body. Returns -1 when the server sends no length, and 0 on any error, including
    ''' a length above Integer.MaxValue, which makes CInt throw.
    ''' </summary>
    Public Function Getsize(ByVal URL As String) As Integer
        Try
            Dim HttpWRQ As HttpWebRequest = WebRequest.Create(URL)
            Dim HttpWRS As HttpWebResponse = HttpWRQ.GetResponse
            Getsize = CInt(HttpWRS.ContentLength)
            HttpWRS.Close()
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' DoWork handler of each BackgroundWorkerEX, so it runs off the UI thread and reaches the list
    ''' only through Me.Invoke. sender is the worker, read late-bound for URL, Row and SavePath.
    ''' </summary>
    Public Sub Download(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim HttpWRQ As HttpWebRequest
        Dim HttpWRS As HttpWebResponse
        Dim FS As FileStream
        Try
            HttpWRQ = WebRequest.Create(sender.URL)
            HttpWRS = HttpWRQ.GetResponse
        Catch ex As Exception
            ' A request that fails before any response arrives is reported as canceled, which puts
            ' a redownload link back into the row.
            Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), sender.URL, sender.Row, True)
            Exit Sub
        End Try
        Try
            Dim size As Long = HttpWRS.ContentLength
            Dim ChangeTexts As New ChangeTextsSafe(AddressOf Me.ChangeTexts)
            ' This first update shows the total size at 0 % before any byte is read.
            Me.Invoke(ChangeTexts, sender, sender.url, 0, size, 0, 0, sender.Row)
            ' FileMode.Create overwrites any file already at SavePath.
            FS = New FileStream(sender.SavePath, FileMode.Create)
            Dim SW As New Stopwatch
            Dim Speed As Double = 0
            Dim counting As Integer = 0
            Dim fullsize As Integer
            While True
                ' Start on a running Stopwatch does nothing, so the time of five passes adds up
                ' until the Reset below.
                SW.Start()
                Dim buffer(4095) As Byte
                Dim bytesRead As Integer = HttpWRS.GetResponseStream.Read(buffer, 0, 4096)
                fullsize += bytesRead
                ' Percent is 0 when the length is unknown (-1). Example: 1,024 of 4,096 bytes read
                ' gives Math.Round(25.0) = 25.
                Dim percent As Int16 = If(size > 0, Math.Round((fullsize / size) * 100), 0)
                ' Sent before the end check, so the final zero-byte read still reports the full
                ' count and 100 %.
                Me.Invoke(ChangeTexts, sender, sender.url, fullsize, size, percent, Speed, sender.row)
                If bytesRead = 0 Then Exit While Else FS.Write(buffer, 0, bytesRead)
                SW.Stop()
                counting += 1
                If counting >= 5 Then
                    ' 20480 is five 4096-byte buffers; dividing it by the seconds those five
                    ' passes took gives bytes per second. Five passes in 250 ms yield 20480 / 0.25
                    ' = 81,920, shown as "80 KB/s".
                    Speed = (20480 / (SW.ElapsedMilliseconds / 1000))
                    SW.Reset()
                    counting = 0
                End If
            End While
            HttpWRS.GetResponseStream.Close()
            FS.Close()
            Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), sender.URL, sender.Row, False)
        Catch ex As Exception
            ' Any error while reading or writing closes the response and the file, shows the
            ' message, then reports the row as canceled so it gets a redownload link.
            HttpWRS.Close()
            If FS IsNot Nothing Then FS.Close()
            MsgBox(ex.Message)
            Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), sender.URL, sender.Row, True)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one row per found link. The row starts with an empty text, the formatted size,
    ''' "Download", an empty speed cell and -1; the text is then set to the cleaned name, which
    ''' LinkLabel_Click later also uses as the file name.
    ''' </summary>
    Public Sub AddFile(ByVal Name As String, ByVal Size As Integer, ByVal URL As String)
        On Error Resume Next
        Dim Temp As New System.Windows.Forms.ListViewItem(New String() {"", ConvertByte(Size), "Download", "", -1})
        Temp.Text = ChangeToCorectFileName(Name)
        Me.ListView1.Items.Add(Temp)
        ' The link covers column 2 and holds the URL and the row index at creation; its Click
        ' starts the download.
        Dim Lnk As New Controls.LinkLabelEX
        AddHandler Lnk.Click, AddressOf LinkLabel_Click
        Lnk.Text = "Download"
        Lnk.Row = Temp.Index
        Lnk.BackColor = Color.Transparent
        Lnk.URL = URL
        Me.ListView1.AddEmbeddedControl(Lnk, 2, Temp.Index)
        Me.ListView1.Refresh()
    End Sub
    ''' <summary>
    ''' Swaps each of the nine characters Windows forbids in file names for a space, so "a/b:c?.flv"
    ''' becomes "a b c .flv". All other characters, and an empty name, pass through unchanged.
    ''' </summary>
    Public Function ChangeToCorectFileName(ByVal FileName As String)
        On Error Resume Next
        FileName = Replace(FileName, "\", " ")
        FileName = Replace(FileName, "/", " ")
        FileName = Replace(FileName, ":", " ")
        FileName = Replace(FileName, """", " ")
        FileName = Replace(FileName, "<", " ")
        FileName = Replace(FileName, ">", " ")
        FileName = Replace(FileName, "?", " ")
        FileName = Replace(FileName, "*", " ")
        FileName = Replace(FileName, "|", " ")
        Return FileName
    End Function
    ''' <summary>
    ''' sender is the LinkLabelEX from AddFile or DownloadComplete. Its Row is recomputed first
    ''' because a sort may have moved the row since the link was made.
    ''' </summary>
    Public Sub LinkLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        sender.Row = ListView1.GetNewRow(sender)
        ' The bar's Name is set to the URL because ChangeTexts finds the bar by that Name.
        Dim Bar As New Controls.ProgressBarEX
        Bar.Maximum = 100
        Bar.Minimum = 0
        Bar.Value = 0
        Bar.Row = sender.Row
        Bar.URL = sender.URL
        Bar.Name = sender.URL
        Me.ListView1.AddEmbeddedControl(Bar, 2, sender.Row)
        ' Removing the clicked link leaves the bar as this row's only embedded control, which is
        ' what DownloadComplete later removes.
        Me.ListView1.RemoveEmbeddedControl(CType(sender, Control))
        Me.ListView1.Refresh()
        ' Set before the worker starts so Timer1_Tick disables BtnScan on its next tick.
        IsDownload = True
        Dim BK As New Controls.BackgroundWorkerEX
        AddHandler BK.DoWork, AddressOf Download
        BK.Row = sender.Row
        BK.URL = sender.URL
        ' For a folder "C:\Videos" and item text "clip.flv" the file becomes "C:\Videos\clip.flv".
        BK.SavePath = Me.TxtSavePath.Text + "\" & Me.ListView1.Items.Item(sender.Row).Text
        BK.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Only a folder confirmed with OK replaces the save path; cancelling keeps the old one.
    ''' </summary>
    Private Sub BtnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPath.Click
        On Error Resume Next
        Dim Dialog As New FolderBrowserDialog
        Dialog.Description = "Please Select Save Folder Path"
        If Dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.TxtSavePath.Text = Dialog.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Runs wholly on the UI thread, including the page download and one Getsize request per found
    ''' link, so the form does not respond until it ends.
    ''' </summary>
    Private Sub BtnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnScan.Click
        Me.LblStatus.Text = "Scan Address."
        Me.BtnScan.Enabled = False
        Try
            Me.ListView1.Items.Clear()
            ' Copied into an ArrayList because RemoveEmbeddedControl changes ListView1.Controls
            ' while it is being walked.
            For Each Ctrl In New ArrayList(Me.ListView1.Controls)
                Me.ListView1.RemoveEmbeddedControl(Ctrl)
            Next
            ' These early exits, like the Catch, leave BtnScan disabled; Timer1_Tick turns it on
            ' again when the network is up and no download runs.
            If TxtURL.Text = Nothing Then MsgBox("Please enter address") : Exit Sub
            If TxtURL.Text.StartsWith("http") = False Then MsgBox("Invaild address") : Exit Sub
            Dim Client As New WebClient
            Dim Stream As Stream = Client.OpenRead(TxtURL.Text)
            ' The RichTextBox serves only to split the page into Lines.
            Dim Reader As New StreamReader(Stream)
            Dim FileName As String = ""
            Dim BufferRichBox1 As New RichTextBox
            Dim BufferRichBox2 As New RichTextBox
            BufferRichBox1.Text = Reader.ReadToEnd()
            Reader.Close()
            For i = 0 To BufferRichBox1.Lines.Count - 1
                ' Video branch: lines over 500 characters are skipped. The link is the text
                ' between the first two single quotes of the trimmed line, so
                ' "x('ab\/generate_204?k',1)" yields "ab\/generate_204?k", then
                ' "ab/videoplayback?k" after the two Replace calls. A line with no quote makes
                ' Left get -1 and the scan ends in the Catch.
                If InStr(BufferRichBox1.Lines.GetValue(i), "c.youtube.com") Then
                    BufferRichBox2.Text = BufferRichBox1.Lines.GetValue(i)
                    If BufferRichBox2.Text.Length > 500 Then GoTo skip
                    BufferRichBox2.Text = Trim(BufferRichBox2.Text)
                    BufferRichBox2.Text = Strings.Right(BufferRichBox2.Text, BufferRichBox2.Text.Length - InStr(BufferRichBox2.Text, "'"))
                    BufferRichBox2.Text = Strings.Left(BufferRichBox2.Text, InStr(BufferRichBox2.Text, "'") - 1)
                    ' The raw link text is cut out of the whole page buffer, which rebuilds Lines;
                    ' both loops read Lines afresh on every pass.
                    BufferRichBox1.Text = Replace(BufferRichBox1.Text, BufferRichBox2.Text, "")
                    BufferRichBox2.Text = Replace(BufferRichBox2.Text, "\/", "/")
                    BufferRichBox2.Text = Replace(BufferRichBox2.Text, "generate_204", "videoplayback")
                    ' The title is taken from the first meta title line at or after the link line,
                    ' with the tag text stripped. If none follows, FileName keeps its value from
                    ' an earlier match, or stays empty, before ".flv" is added.
                    For j = i To BufferRichBox1.Lines.Count - 1
                        If InStr(BufferRichBox1.Lines.GetValue(j), "<meta name=""title"" content=""") <> 0 Then
                            FileName = CStr(BufferRichBox1.Lines.GetValue(j))
                            FileName = Trim(FileName)
                            FileName = Replace(FileName, "<meta name=""title"" content=""", "")
                            FileName = Replace(FileName, """>", "")
                            Exit For
                        End If
                    Next
                    AddFile(FileName + ".flv", Getsize(BufferRichBox2.Text), BufferRichBox2.Text)
skip:
                ElseIf InStr(BufferRichBox1.Lines.GetValue(i), "<param name=""movie"" value=""") <> 0 Then
                    ' Flash branch: the tag's opening text and the closing quote-bracket become
                    ' line breaks, so each value sits on its own line of BufferRichBox2 and only
                    ' values ending in .swf are added.
                    BufferRichBox2.Text = CStr(BufferRichBox1.Lines.GetValue(i))
                    BufferRichBox2.Text = Trim(BufferRichBox2.Text)
                    BufferRichBox2.Text = Replace(BufferRichBox2.Text, "<param name=""movie"" value=""", vbNewLine)
                    BufferRichBox2.Text = Replace(BufferRichBox2.Text, """>", vbNewLine)
                    For j = 0 To BufferRichBox2.Lines.Count - 1
                        Dim link As String = CStr(BufferRichBox2.Lines.GetValue(j))
                        ' Absolute link: the file name is the part after the last "/".
                        If link.StartsWith("http") And link.EndsWith(".swf") Then
                            BufferRichBox1.Text = Replace(BufferRichBox1.Text, BufferRichBox2.Lines.GetValue(j), "")
                            AddFile(BufferRichBox2.Lines.GetValue(j).Split("/"c)(BufferRichBox2.Lines.GetValue(j).Split("/"c).Length - 1), Getsize(BufferRichBox2.Lines.GetValue(j)), BufferRichBox2.Lines.GetValue(j))

                        ElseIf link.StartsWith("./") And link.EndsWith(".swf") Then
                            ' Relative links are joined to the scheme and host of TxtURL. Mid
                            ' takes what follows "://", Left keeps it up to the first "/" (the
                            ' host), and the part up to and including "://" is put back in front,
                            ' so on a page at host h, "./m.swf" becomes scheme + "://h/m.swf".
                            ' TxtURL needs a "/" after the host, or Left gets -1 and the scan ends
                            ' in the Catch.
                            Dim FullLink As String = Mid(TxtURL.Text, InStr(TxtURL.Text, "://") + 3)
                            FullLink = Strings.Left(FullLink, InStr(FullLink, "/") - 1)
                            FullLink = Strings.Left(TxtURL.Text, InStr(TxtURL.Text, "://") + 2) + FullLink + "/" + Replace(BufferRichBox2.Lines.GetValue(j), "./", "")
                            BufferRichBox1.Text = Replace(BufferRichBox1.Text, FullLink, "")
                            AddFile(FullLink.Split("/")(FullLink.Split("/").Length - 1), Getsize(FullLink), FullLink)

                        ElseIf link.StartsWith("/") And link.EndsWith(".swf") Then
                            ' A leading "/" is dropped before the path is joined to the host root.
                            Dim Name As String = CStr(BufferRichBox2.Lines.GetValue(j))
                            Dim FullLink As String = Mid(TxtURL.Text, InStr(TxtURL.Text, "://") + 3)
                            FullLink = Strings.Left(FullLink, InStr(FullLink, "/") - 1)
                            FullLink = Strings.Left(TxtURL.Text, InStr(TxtURL.Text, "://") + 2) + FullLink + "/" + Strings.Right(BufferRichBox2.Lines.GetValue(j), Name.Length - 1)
                            BufferRichBox1.Text = Replace(BufferRichBox1.Text, FullLink, "")
                            AddFile(FullLink.Split("/")(FullLink.Split("/").Length - 1), Getsize(FullLink), FullLink)
                        ElseIf link.EndsWith(".swf") Then
                            ' Any other .swf value is joined to the host root, not to the page's
                            ' folder.
                            Dim FullLink As String = Mid(TxtURL.Text, InStr(TxtURL.Text, "://") + 3)
                            FullLink = Strings.Left(FullLink, InStr(FullLink, "/") - 1)
                            FullLink = Strings.Left(TxtURL.Text, InStr(TxtURL.Text, "://") + 2) + FullLink + "/" & BufferRichBox2.Lines.GetValue(j)
                            BufferRichBox1.Text = Replace(BufferRichBox1.Text, FullLink, "")
                            AddFile(FullLink.Split("/")(FullLink.Split("/").Length - 1), Getsize(FullLink), FullLink)
                        End If
                    Next
                End If
            Next
            Me.BtnScan.Enabled = True
            Me.LblStatus.Text = "Scan Finsh. Item Found = " + CStr(Me.ListView1.Items.Count)
        Catch ex As Exception
            ' Rows added before the error stay in the list.
            Me.LblStatus.Text = "Scan Invaild."
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Column of the last sort; -1 means none yet, so the first click on any column sorts
    ''' ascending.
    ''' </summary>
    Private sortColumn As Integer = -1
    Private start As Integer = 1
    Private Sub ListView1_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        On Error Resume Next
        ' A click on a new column sorts it ascending; a repeat click on the same column flips the
        ' order.
        If e.Column <> sortColumn Then
            sortColumn = e.Column
            Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Else
            If ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending Then
                ListView1.Sorting = System.Windows.Forms.SortOrder.Descending
            Else
                ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
            End If
        End If
        Me.ListView1.Sort()
        ' Setting ListViewItemSorter makes the ListView sort again with this comparer, so the list
        ' ends sorted by e.Column in the chosen order.
        Me.ListView1.ListViewItemSorter = New Controls.ListViewItemComparer(e.Column, Me.ListView1.Sorting)
        ' Embedded controls keep their old Row numbers, so each is given its item's new index;
        ' ChangeTexts copies a bar's Row into its worker, and LinkLabel_Click recomputes a link's
        ' Row before use.
        For Each Item As Object In Me.ListView1.Controls
            Item.Row = ListView1.GetNewRow(Item)
        Next
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' BtnScan is on only while the network is available and no download runs.
        If My.Computer.Network.IsAvailable = True Then
            If IsDownload = True Then
                BtnScan.Enabled = False
            Else
                BtnScan.Enabled = True
            End If
        Else
            BtnScan.Enabled = False
        End If
        If Me.ListView1.SelectedItems.Count > 0 Then
            ' The bottom strip is filled black, which the extended frame shows as glass, and the
            ' four labels are drawn with a glow over it from x 105. The texts are drawn before
            ' they are updated below, so a new selection appears on the next tick.
            Dim g As Graphics = Me.CreateGraphics()
            g.FillRectangle(Brushes.Black, New Rectangle(105, Me.ClientSize.Height - 85, Me.ClientSize.Width, 85))
            APIs.DrawTextGlow(g, LblInfo.Text, LblInfo.Font, LblInfo.Bounds, LblInfo.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(g, LblName.Text, LblName.Font, LblName.Bounds, LblName.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(g, LblSize.Text, LblSize.Font, LblSize.Bounds, LblSize.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(g, LblStatus.Text, LblStatus.Font, LblStatus.Bounds, LblStatus.ForeColor, TextFormatFlags.Default)
            g.Dispose()

            Me.LblName.Text = Me.ListView1.SelectedItems(0).Text
            Me.LblSize.Text = Me.ListView1.SelectedItems(0).SubItems(1).Text
            Me.LblInfo.Text = Me.ListView1.SelectedItems(0).ToolTipText
        End If
    End Sub
    ''' <summary>
    ''' Holds only On Error Resume Next, as do the other empty handlers further down, so raising it
    ''' has no effect.
    ''' </summary>
    Private Sub FrmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' With desktop composition on, the frame is extended 80 pixels from the top and 85 from the
    ''' bottom, matching the black areas FrmMain_Paint fills. Without it the picture box and labels
    ''' are made visible, so the same text shows as ordinary controls rather than glow text.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim enabled As Boolean
        APIs.DwmIsCompositionEnabled(enabled)
        If enabled Then
            ' Glass is enabled
            Dim m As APIs.MARGINS
            m.Top = 80
            m.Right = 0
            m.Left = 0
            m.Bottom = 85
            APIs.DwmExtendFrameIntoClientArea(Handle, m)
            Me.Invalidate()
        Else
            Me.PictureBox1.Visible = True
            Me.Label1.Visible = True
            Me.Label2.Visible = True
            Me.Label3.Visible = True
            Me.Label4.Visible = True
            Me.Label5.Visible = True
            Me.Label6.Visible = True
            Me.LblInfo.Visible = True
            Me.LblName.Visible = True
            Me.LblSize.Visible = True
            Me.LblStatus.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Point where a press in the top strip began; Point.Empty means no drag, so a press at exactly
    ''' (0, 0) starts none.
    ''' </summary>
    Private Last As Point = Point.Empty
    Private Sub FrmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        On Error Resume Next
        Dim enabled As Boolean
        APIs.DwmIsCompositionEnabled(enabled)
        If enabled Then
            ' Only presses in the 80-pixel top glass strip can drag the window.
            If e.Location.Y <= 80 Then
                Last = e.Location
            Else
                Last = Point.Empty
            End If
        End If
    End Sub
    Private Sub FrmMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        On Error Resume Next
        Dim enabled As Boolean
        APIs.DwmIsCompositionEnabled(enabled)
        If enabled Then
            If Not Last.Equals(Point.Empty) AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                ' Moves the form by the cursor's offset from the press point, e.g. pressing at
                ' (10, 20) and moving to (15, 22) shifts the form 5 right and 2 down.
                Me.Location = New Point(Me.Left + e.Location.X - Last.X, Me.Top + e.Location.Y - Last.Y)
            End If
        End If
    End Sub
    Private Sub FrmMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        On Error Resume Next
        Last = Point.Empty
    End Sub
    Private Sub FrmMain_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        On Error Resume Next
        Dim enabled As Boolean
        APIs.DwmIsCompositionEnabled(enabled)
        If enabled Then
            ' Black fill inside the extended frame shows as glass, so these two rectangles match
            ' the margins set in FrmMain_Load; the icon and label texts are then drawn with a glow
            ' on top.
            e.Graphics.FillRectangle(Brushes.Black, New Rectangle(0, 0, Me.ClientSize.Width, 80))
            e.Graphics.FillRectangle(Brushes.Black, New Rectangle(0, Me.ClientSize.Height - 85, Me.ClientSize.Width, 85))
            e.Graphics.DrawImage(My.Resources.DOWNLOAD, New Rectangle(0, 0, 128, 128))
            APIs.DrawTextGlow(e.Graphics, Label1.Text, Label1.Font, Label1.Bounds, Label1.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, Label2.Text, Label2.Font, Label2.Bounds, Label2.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, Label3.Text, Label3.Font, Label3.Bounds, Label3.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, Label4.Text, Label4.Font, Label4.Bounds, Label4.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, Label5.Text, Label2.Font, Label5.Bounds, Label5.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, Label6.Text, Label2.Font, Label6.Bounds, Label6.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, LblInfo.Text, LblInfo.Font, LblInfo.Bounds, LblInfo.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, LblName.Text, LblName.Font, LblName.Bounds, LblName.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, LblSize.Text, LblSize.Font, LblSize.Bounds, LblSize.ForeColor, TextFormatFlags.Default)
            APIs.DrawTextGlow(e.Graphics, LblStatus.Text, LblStatus.Font, LblStatus.Bounds, LblStatus.ForeColor, TextFormatFlags.Default)
        End If
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        On Error Resume Next
        ' Opens a fixed web page in the default browser through the FileProtocolHandler entry of
        ' url.dll.
        Shell("rundll32.exe url.dll,FileProtocolHandler http://shop.example/shop_en.html", AppWinStyle.MaximizedFocus)
    End Sub
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Show opens the about box without blocking the main form.
        AboutBox1.Show()
        On Error Resume Next
    End Sub
    Private Sub ListView1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Disposed
        On Error Resume Next
    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        On Error Resume Next
    End Sub
    Private Sub LblStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblStatus.Click
        On Error Resume Next
    End Sub
    Private Sub LblName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblName.Click
        On Error Resume Next
    End Sub
    Private Sub LblSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblSize.Click
        On Error Resume Next
    End Sub
    Private Sub LblInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblInfo.Click
        On Error Resume Next
    End Sub
    Private Sub BackgroundWorkerEX1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackgroundWorkerEX1.Disposed
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Only the workers made in LinkLabel_Click run Download; this worker's DoWork does nothing.
    ''' </summary>
    Private Sub BackgroundWorkerEX1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerEX1.DoWork
        On Error Resume Next
    End Sub
    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        On Error Resume Next
    End Sub
    Private Sub LblStatus_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblStatus.Disposed
        On Error Resume Next
    End Sub
    Private Sub LblName_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblName.Disposed
        On Error Resume Next
    End Sub
    Private Sub LblSize_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblSize.Disposed
        On Error Resume Next
    End Sub
    Private Sub LblInfo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblInfo.Disposed
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Delegates with the same signatures as ChangeTexts and DownloadComplete, so Download can pass
    ''' those methods to Me.Invoke and have them run on the UI thread.
    ''' </summary>
    Public Delegate Sub ChangeTextsSafe(ByVal sender As Object, ByVal URL As String, ByVal position As Integer, ByVal length As Long, ByVal percent As Integer, ByVal speed As Double, ByVal Row As Integer)
    Public Delegate Sub DownloadCompleteSafe(ByVal URL As String, ByVal Row As Integer, ByVal Canceled As Boolean)
End Class
