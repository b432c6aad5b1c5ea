''' <summary>
''' Checks Form1's side features: the folder chooser, opening the CD page, printing, the cover
''' window, hiding the track list and the search mode's effect on the input box. Each test starts
''' from MainForm.
''' </summary>
Public Class WindowTests
    <Fact>
    Public Sub FolderBrowserFillsTheFolderBoxAndCancelKeepsIt()
        Dim form = MainForm()
        Dim restored = form.DLD.Text
        ' Cancel keeps the folder box as it was; a path answer fills it in.
        Answering(Sub() form.Button1.PerformClick(), DialogResult.Cancel)
        Assert.Equal(restored, form.DLD.Text)

        Dim chosen = NewFolder()
        Answering(Sub() form.Button1.PerformClick(), chosen)
        Assert.Equal(chosen, form.DLD.Text)
    End Sub

    <Fact>
    Public Sub OpenAsksTheBrowserForTheCDPage()
        Dim form = MainForm()
        ' The file named by XDG_OPEN_LOG should get one line, because the empty ASIN opens
        ' nothing.
        Dim log = Environment.GetEnvironmentVariable("XDG_OPEN_LOG")
        File.Delete(log)
        form.asin.Text = ""
        form.Button3.PerformClick()
        form.asin.Text = "B000000002"
        form.Button3.PerformClick()

        Dim deadline = Now.AddSeconds(10)
        ' Waits up to 10 seconds for the log, then 300 ms more in case a second line follows.
        Do Until File.Exists(log) OrElse Now > deadline
            Threading.Thread.Sleep(100)
        Loop
        Threading.Thread.Sleep(300)
        Assert.Equal({"http://www.amazon.co.jp/dp/B000000002"}, File.ReadAllLines(log))
    End Sub

    <Fact>
    Public Sub PrintWithNoPrinterShowsThePrintError()
        Dim form = MainForm()
        Assert.Equal({"プリントエラーが発生しました。"}, Answering(Sub() form.prt.PerformClick()))
    End Sub

    <Fact>
    Public Sub CoverWindowShowsTheCoverBesideTheFormAndClosesOnClick()
        Dim form = MainForm()
        Search("4988000000011")
        ' Clicking the cover opens jcwindow at the full 500 by 480 size; one pixel at 250,240 is
        ' compared as a sample.
        Raise(form.jct, "OnClick", EventArgs.Empty)

        Dim cover As jcwindow = Global.AmazonCDSearch.My.MyProject.Forms.jcwindow
        Assert.True(cover.Visible)
        Assert.Equal(New Size(500, 480), cover.jcf.Size)
        Assert.Equal(CType(form.jct.Image, Bitmap).GetPixel(250, 240), CType(cover.jcf.Image, Bitmap).GetPixel(250, 240))
        Assert.Equal(New Point(form.Left + form.Width, form.Top), cover.Location)
        ' After the form moves 30 right and 20 down, the cover window still sits against its right
        ' edge.
        form.Location = New Point(form.Left + 30, form.Top + 20)
        Assert.Equal(New Point(form.Left + form.Width, form.Top), cover.Location)

        Raise(cover.jcf, "OnClick", EventArgs.Empty)
        Assert.True(cover.IsDisposed)
    End Sub

    <Fact>
    Public Sub NoTrackListHidesTheListAndWritesNone()
        Dim form = MainForm()
        Dim height = form.Height
        form.nosl.Checked = True
        Assert.False(form.SLs.Visible)
        ' The form shrinks by the list's height when the list is hidden and regains it when the
        ' list is shown.
        Assert.Equal(height - form.SLs.Height, form.Height)

        Search("4988000000011")
        Assert.EndsWith(",""4988000000011"","""",", CsvLines()(1))
        Assert.False(Directory.Exists(AppDir & "/SongLists") AndAlso Directory.GetFiles(AppDir & "/SongLists").Any())

        form.nosl.Checked = False
        Assert.True(form.SLs.Visible)
        Assert.Equal(height, form.Height)
    End Sub

    <Fact>
    Public Sub SearchModeSetsTheImeAndFocusesTheInputBox()
        Dim form = MainForm()
        form.id.SelectedIndex = 1
        ' Keyword mode leaves the IME free, barcode mode disables it, and both focus the input
        ' box.
        Assert.Equal(ImeMode.NoControl, form.EAN.ImeMode)
        Assert.True(form.EAN.Focused)
        form.Button2.Focus()
        form.id.SelectedIndex = 0
        Assert.Equal(ImeMode.Disable, form.EAN.ImeMode)
        Assert.True(form.EAN.Focused)
    End Sub
End Class
