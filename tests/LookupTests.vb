''' <summary>
''' Checks single lookups by barcode or keyword. Search types into the input box, clicks Button2 and
''' returns the message box texts. The tests then compare the form's fields, the Shift_JIS CSV, the
''' track list files and the cover files with the values expected for each item. MainForm clears the
''' saved files and gives a new cover folder, so each test starts with no CSV.
''' </summary>
Public Class LookupTests
    <Fact>
    Public Sub BarcodeLookupShowsAndSavesTheCD()
        Dim form = MainForm()
        ' An empty result means the lookup opened no message box.
        Assert.Empty(Search("4988000000011"))

        Assert.Equal({"Morning Light", "The Harbor Band", "Harbor Records", "2010-05-12", "1", "42", "minutes", "B000000001", "4988000000011"},
                     {form.title.Text, form.art.Text, form.lab.Text, form.osl.Text, form.discnum.Text, form.rtime.Text, form.cunt.Text, form.asin.Text, form.hean.Text})
        ' Tracks are listed under a heading per disc as number, " : " and title, each line ending
        ' in CR LF.
        Dim trackList = "【Disc 1】" & vbCrLf & "1 : Dawn" & vbCrLf & "2 : Harbor Lights" & vbCrLf & "3 : Morning Light" & vbCrLf
        Assert.Equal(trackList, form.SLs.Text)
        Assert.Equal(New Size(500, 480), form.jct.Image.Size)
        Assert.Equal(PictureBoxSizeMode.Zoom, form.jct.SizeMode)

        ' Cover and song list names join the title, with spaces turned to underscores, and the
        ' ASIN. The file checks swap the CSV's backslashes for slashes before opening.
        Dim cover = form.DLD.Text & "\Morning_Light_B000000001.jpg"
        Dim songList = AppDir & "\SongLists\Morning_Light_B000000001.txt"
        ' Every text field is quoted, the image width and height are not, and the row ends with a
        ' comma.
        Assert.Equal({"CDタイトル,アルバムアーティスト,レーベル,発売日（登録日）,ASINコード,保存先,Amazon画像URL,画像サイズ（横）,画像サイズ（縦）,演奏時間,演奏時間単位,EANコード,トラックリスト",
                      """Morning Light"",""The Harbor Band"",""Harbor Records"",""2010-05-12"",""B000000001"",""" & cover & """,""http://ecx.images-amazon.com/images/I/b000000001.jpg"",500,480,""42"",""minutes"",""4988000000011"",""" & songList & ""","},
                     CsvLines())
        Assert.Equal(trackList, File.ReadAllText(songList.Replace("\", "/"), System.Text.Encoding.GetEncoding("shift_jis")))
        Assert.True(File.Exists(cover.Replace("\", "/")))
        Assert.Equal("4988000000011" & vbCrLf, File.ReadAllText(AppDir & "/バーコードリスト.txt"))
        Assert.Equal("", form.EAN.Text)
    End Sub

    <Fact>
    Public Sub CoverlessCDAfterACoverShowsTheBlankCoverAndNoImageSize()
        Dim form = MainForm()
        Search("4988000000011")
        Search("4988000000035")

        ' After a CD with a cover, a coverless one shows the 250 by 250 blank image, and its row
        ' has empty cover fields and size 0,0.
        Assert.Equal(New Size(250, 250), form.jct.Image.Size)
        Assert.Equal("""Quiet Room"",""Ken Mori"",""Still Label"",""2008-02-20"",""B000000003"","""","""",0,0,""38"",""minutes"",""4988000000035"",""" & AppDir & "\SongLists\Quiet_Room_B000000003.txt"",", CsvLines()(2))
        Assert.Single(Directory.GetFiles(form.DLD.Text))
    End Sub

    <Fact>
    Public Sub KeywordSearchShowsAndSavesTheFirstItem()
        Dim form = MainForm()
        form.id.SelectedIndex = 1
        form.EAN.Text = "mika rivers"
        ' Mode 1 is the keyword search, started here by Enter in the input box rather than by the
        ' button.
        Assert.Empty(Answering(Sub() PressEnter(form.EAN)))

        Assert.Equal({"Two Rivers", "Mika Sato", "2", "B000000002"}, {form.title.Text, form.art.Text, form.discnum.Text, form.asin.Text})
        Dim trackList = "【Disc 1】" & vbCrLf & "1 : East River" & vbCrLf & "2 : Bridge" & vbCrLf & "【Disc 2】" & vbCrLf & "1 : West River" & vbCrLf & "2 : Delta" & vbCrLf & "3 : Sea" & vbCrLf
        Assert.Equal(trackList, form.SLs.Text)
        ' This cover is centred, where the barcode lookup above zooms its 500 by 480 cover.
        Assert.Equal(PictureBoxSizeMode.CenterImage, form.jct.SizeMode)
        Assert.Equal(2, CsvLines().Length)
        Assert.StartsWith("""Two Rivers"",""Mika Sato"",""River Songs"",""2012-11-03"",""B000000002"",", CsvLines()(1))
        Assert.True(File.Exists(form.DLD.Text & "/Two_Rivers_B000000002.jpg"))
    End Sub

    <Fact>
    Public Sub InputChecksSendNoRequest()
        Dim form = MainForm()
        ' Each input check answers with its own message and sends nothing; full-width digits fail
        ' just as a letter does.
        Assert.Equal({"バーコードを入力してください。"}, Search(""))
        form.id.SelectedIndex = 1
        Assert.Equal({"キーワードを入力してください。"}, Search(""))

        form.id.SelectedIndex = 0
        Assert.Equal({"バーコードは半角数字で入力してください。"}, Search("4988x0061"))
        Assert.Equal({"バーコードは半角数字で入力してください。"}, Search("４９８８０００００００１１"))
        Assert.Empty(CsvLines())
    End Sub

    <Fact>
    Public Sub ServiceErrorsAreShownAndNothingIsSaved()
        Dim form = MainForm()
        ' Service errors are shown as returned, and no CSV, song list folder or cover is written.
        Assert.Equal({"4900000000000 is not a valid value for ItemId. Change the value and retry the request."}, Search("4900000000000"))
        form.id.SelectedIndex = 1
        Assert.Equal({"No items matched your request. Try other keywords."}, Search("no such record"))

        Assert.Empty(CsvLines())
        Assert.False(Directory.Exists(AppDir & "/SongLists"))
        Assert.Empty(Directory.GetFiles(form.DLD.Text))
    End Sub

    <Fact>
    Public Sub DeclinedConfirmationWritesNothing()
        Dim form = MainForm()
        ' With KK checked, a confirmation follows the lookup; answering No keeps the data on
        ' screen but saves nothing.
        form.KK.Checked = True
        Assert.Equal({"この情報で登録しますか？"}, Search("4988000000011", DialogResult.No))

        Assert.Equal("Morning Light", form.title.Text)
        Assert.Empty(CsvLines())
        Assert.False(File.Exists(AppDir & "/tmp.jpg"))
        Assert.Empty(Directory.GetFiles(form.DLD.Text))
        Assert.False(File.Exists(AppDir & "/バーコードリスト.txt"))

        ' Yes to the same lookup saves it, giving the header plus one row.
        Search("4988000000011", DialogResult.Yes)
        Assert.Equal(2, CsvLines().Length)
        Assert.True(File.Exists(form.DLD.Text & "/Morning_Light_B000000001.jpg"))
    End Sub

    ''' <summary>Also the save title: letters and digits narrowed, words joined by "_", "~" widened.</summary>
    <Fact>
    Public Sub ManualSaveWritesWhatTheScreenShows()
        Dim form = MainForm()
        Search("4988000000042")
        form.art.Text = "Various Artists (edited)"
        ' Button6 asks first, then saves the fields as shown, so the edited artist reaches the
        ' CSV.
        Assert.Equal({"現在画面に表示されている内容で保存します。よろしいですか？"}, Answering(Sub() form.Button6.PerformClick(), DialogResult.Yes))

        Dim rows = CsvLines()
        Assert.Equal(3, rows.Length)
        Assert.Single(rows, Function(row) row.StartsWith("CDタイトル,"))
        Assert.StartsWith("""Summer Best 2010～2020"",""Various Artists (edited)"",""Sunshine Music"",", rows(2))
        Assert.True(File.Exists(AppDir & "/SongLists/Summer_Best_2010～2020_B000000004.txt"))
        Assert.True(File.Exists(form.DLD.Text & "/Summer_Best_2010～2020_B000000004.jpg"))

        ' After a declined confirmation, which deletes tmp.jpg, the cover is saved too.
        form.KK.Checked = True
        Search("4988000000011", DialogResult.No)
        Answering(Sub() form.Button6.PerformClick(), DialogResult.Yes)
        Assert.True(File.Exists(form.DLD.Text & "/Morning_Light_B000000001.jpg"))
    End Sub
End Class
