''' <summary>
''' Checks the batch lookup behind Button4. Each test resets the program with MainForm and writes a
''' barcode list with BarcodeFile. It then clicks through Answering, which gives the file chooser
''' the list's path and returns the message box texts.
''' </summary>
Public Class BatchTests
    Private Shared Function BarcodeFile(ParamArray barcodes() As String) As String
        Dim list = Path.Combine(NewFolder(), "list.txt")
        File.WriteAllLines(list, barcodes)
        Return list
    End Function

    <Fact>
    Public Sub BatchLooksUpEachBarcodeAndCountsTheCDsSaved()
        Dim form = MainForm()
        Dim list = BarcodeFile("4988000000011", "4900000000000", "4988000000028")
        Dim texts = Answering(Sub() form.Button4.PerformClick(), list)

        ' The invalid middle barcode gives one error box, and the other two give a final count of
        ' 2, so the CSV then has its header plus two rows.
        Assert.Equal({"4900000000000 is not a valid value for ItemId. Change the value and retry the request.", "2件のCD情報を取得しました。"}, texts)
        Assert.Equal(3, CsvLines().Length)
        Assert.Equal({"Morning_Light_B000000001.txt", "Two_Rivers_B000000002.txt"}, Directory.GetFiles(AppDir & "/SongLists").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        Assert.False(File.Exists(AppDir & "/バーコードリスト.txt"))
        Assert.True(form.blst.Checked)
        Assert.True(form.EAN.Enabled And form.id.Enabled)
        Assert.False(form.Button5.Enabled)
    End Sub

    <Fact>
    Public Sub StopEndsTheBatchAfterTheCurrentBarcode()
        Dim form = MainForm()
        Dim list = BarcodeFile("4900000000000", "4988000000011", "4988000000028")
        ' Answers the first message box by clicking Stop, so the batch is expected to end before
        ' the second and third barcodes are looked up, and nothing is saved.
        Dim stopAndClose As Func(Of DialogResult) = Function()
                               Raise(form.Button5, "OnClick", EventArgs.Empty)
                               Return DialogResult.OK
                           End Function
        Dim texts = Answering(Sub() form.Button4.PerformClick(), list, stopAndClose)

        Assert.Equal({"4900000000000 is not a valid value for ItemId. Change the value and retry the request.", "処理を中止しました。"}, texts)
        Assert.Empty(CsvLines())
        Assert.True(form.blst.Checked)
        Assert.True(form.EAN.Enabled And form.id.Enabled)
    End Sub

    <Fact>
    Public Sub CancelledBatchFileChoiceLooksNothingUp()
        Dim form = MainForm()
        Assert.Empty(Answering(Sub() form.Button4.PerformClick(), DialogResult.Cancel))
        Assert.Empty(CsvLines())
        Assert.True(form.id.Enabled)
    End Sub
End Class
