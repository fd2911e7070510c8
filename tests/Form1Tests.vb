<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives Form1 as a user does: menu items through MainMenuStrip, dialogs answered from a Timer.
Public Class Form1Tests
    ''' <summary>
    ''' Folder where the form writes its pages; the tests create, fill and read it directly and
    ''' expect the form to delete it on start, on Exit and on Close.
    ''' </summary>
    Private ReadOnly tempDir As String = Path.Combine(Path.GetTempPath(), "._-hlTmp7")

    Private Shared Function MenuItem(form As Form, menu As String, item As String) As ToolStripItem
        ' Single throws when a menu or item text is missing or appears twice, so a renamed or
        ' duplicated entry fails the test at lookup instead of clicking the wrong item.
        Dim top = CType(form.MainMenuStrip.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = menu), ToolStripMenuItem)
        Return top.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = item)
    End Function

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        ' Walks depth-first, yielding each control before its descendants, so index-based picks
        ' such as ElementAt follow this order.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ' Clicks the item and hands the dialog it opens (under Mono, a form in Application.OpenForms) to answer.
    Private Shared Sub ClickAndAnswer(item As ToolStripItem, answer As Action(Of Form))
        ' A Timer is used because PerformClick does not return while the dialog is open; ticks
        ' still fire inside the dialog's message loop and poll every 100 ms until it appears.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not TypeOf f Is Form1)
                                   If dialog IsNot Nothing Then
                                       ' Stopping before answering keeps a later tick from
                                       ' answering a second form.
                                       timer.Stop()
                                       answer(dialog)
                                   End If
                               End Sub
        timer.Start()
        item.PerformClick()
        ' Reached only once PerformClick returns, that is after the dialog has been answered and
        ' closed.
        timer.Dispose()
    End Sub

    Private Shared Sub Open(form As Form, file As String)
        ClickAndAnswer(MenuItem(form, "File", "Open"),
                       Sub(dialog)
                           Dim button = If(file Is Nothing, "Cancel", "Open")
                           ' The path goes into the second ComboBox in walk order, so this depends
                           ' on the dialog's control layout.
                           If file IsNot Nothing Then AllControls(dialog).OfType(Of ComboBox)().ElementAt(1).Text = file
                           AllControls(dialog).OfType(Of Button)().Single(Function(b) b.Text = button).PerformClick()
                       End Sub)
    End Sub

    Private Function ShowForm() As Form1
        Dim form As New Form1()
        form.Show()
        ' Lets the form handle pending messages, such as its load work, before any assertion runs.
        Application.DoEvents()
        Return form
    End Function

    Private Function Page(name As String) As String
        Return File.ReadAllText(Path.Combine(tempDir, name))
    End Function

    <Fact>
    Public Sub StartRemovesStaleTempFolderAndShowsMenus()
        Directory.CreateDirectory(tempDir)
        ' A file inside makes the check below prove the form removes a non-empty folder.
        File.WriteAllText(Path.Combine(tempDir, "stale.tmp"), "old")
        Using form = ShowForm()
            Assert.False(Directory.Exists(tempDir))
            Assert.Equal("HL7 Converter", form.Text)
            For Each item In {MenuItem(form, "File", "Open"), MenuItem(form, "File", "Exit"), MenuItem(form, "Help", "About"), MenuItem(form, "Help", "Help")}
                Assert.True(item.Enabled)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OpenWritesOnePagePerSegmentAndReplacesTheLastFile()
        Dim first = Path.GetTempFileName(), second = Path.GetTempFileName()
        File.WriteAllText(first, "MSH|^~\&|App|Fac|RApp|RFac|20260101||ADT^A01|MSG0001|P|2.5" & vbCrLf &
                                 "PID|1||12345||Doe^John <x> & y" & vbCrLf & vbCrLf & "PV1|1|I" & vbCrLf)
        File.WriteAllText(second, "MSH|^~\&|App2" & vbCrLf & "EVN|A01" & vbCrLf)
        Using form = ShowForm()
            Open(form, first)
            Dim pages = {"_-hC_MSH0.tmp", "_-hC_PID1.tmp", "_-hC_PV13.tmp"} ' the blank line gets no page
            Assert.Equal(pages, Directory.GetFiles(tempDir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
            ' MSH fields are numbered one past their split index: MSG0001 is index 9 after
            ' splitting on "|", so it shows as field 10 and the encoding characters as field 2.
            Assert.Contains("<tr bgcolor=""#E1E1E1""><td>10</td><td>MSG0001</td></tr>", Page(pages(0)))
            Assert.Contains("<td>2</td><td>^~\&amp;</td>", Page(pages(0)))
            ' Other segments use the split index as is: in "PID|1||12345||Doe…" the value 1 is
            ' field 1 and the name is field 5.
            Assert.Contains("<td>1</td><td>1</td>", Page(pages(1)))
            ' <, > and & are escaped, while ^ is left as it is.
            Assert.Contains("<td>5</td><td>Doe^John &lt;x&gt; &amp; y</td>", Page(pages(1)))
            Assert.Contains("<h2>PV1 Segment</h2>", Page(pages(2)))
            For Each name In pages
                ' Each page links to every page of the message in order, with full paths;
                ' backslashes become slashes so either separator compares equal.
                Dim links = Text.RegularExpressions.Regex.Matches(Page(name), "href=""([^""]+)""").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value.Replace("\", "/")).ToArray()
                Assert.Equal(pages.Select(Function(p) Path.Combine(tempDir, p)), links)
            Next

            Open(form, second)
            ' Opening a second file replaces the earlier pages: the PID page is gone and MSH0
            ' holds a single segment heading.
            Assert.False(File.Exists(Path.Combine(tempDir, pages(1))))
            Assert.Single(Text.RegularExpressions.Regex.Matches(Page("_-hC_MSH0.tmp"), "<h2>"))
            ' App2 is split index 2, so it is field 3 under the MSH numbering.
            Assert.Contains("<td>3</td><td>App2</td>", Page("_-hC_MSH0.tmp"))
            Assert.Contains("<td>1</td><td>A01</td>", Page("_-hC_EVN1.tmp"))

            ' This comparison relies on GetFiles returning the same order both times.
            Dim before = Directory.GetFiles(tempDir).Select(Function(f) File.ReadAllText(f)).ToArray()
            ' Nothing cancels the dialog, which must leave every page as it was.
            Open(form, Nothing)
            Assert.Equal(before, Directory.GetFiles(tempDir).Select(Function(f) File.ReadAllText(f)))
        End Using
    End Sub

    <Fact>
    Public Sub ExitAndCloseRemoveTempFolder()
        Dim form = ShowForm()
        Directory.CreateDirectory(tempDir)
        MenuItem(form, "File", "Exit").PerformClick()
        Application.DoEvents() ' takes the quit message Mono's Application.Exit posts
        Assert.False(Directory.Exists(tempDir))
        Assert.False(form.Visible)

        form = ShowForm()
        Directory.CreateDirectory(tempDir)
        ' Close alone, without Exit, also removes the folder.
        form.Close()
        Assert.False(Directory.Exists(tempDir))
    End Sub

    <Fact>
    Public Sub AboutAndHelpShowTheirMessageBoxes()
        Using form = ShowForm()
            ' Each pair holds the Help item's text and a fragment expected in its message.
            For Each expected In {({"About", "Version 1.03b"}), ({"Help", "No help available yet."})}
                Dim title As String = Nothing, message As String = Nothing
                ClickAndAnswer(MenuItem(form, "Help", expected(0)),
                               Sub(box)
                                   title = box.Text
                                   ' the text of Mono's message box form
                                   message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                                   ' Closing the box lets PerformClick return so ClickAndAnswer
                                   ' can finish.
                                   box.Close()
                               End Sub)
                ' Both boxes share one title.
                Assert.Equal("A HL7 Converter", title)
                Assert.Contains(expected(1), message)
            Next
        End Using
    End Sub
End Class
