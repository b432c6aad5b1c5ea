' Looks up a music CD through a signed Product Advertising API request, either by EAN barcode
' (ItemLookup) or by keywords (ItemSearch), and shows the first result's attributes, track list
' and cover on the form. main fills the shared a* fields and the display controls, then passes
' their values to DataSave. DataSave appends a row to 取得CD情報.csv, writes the track list under
' SongLists, copies the downloaded tmp.jpg cover to the chosen folder and can append the barcode
' to バーコードリスト.txt. The batch button sends each line of a barcode file through main until the file
' ends or the stop button sets bc. Printing spreads one report over as many pages as the track
' list needs, and settings are read from acdrd.conf on load and rewritten in the same five-line
' order on close.
Imports System.IO
Imports System.Xml
Imports System.Text
Imports AmazonCDSearch.AmazonProductAdvtApi
Imports System.Net
Imports System.Web
Imports System.Security.Cryptography

Public Class Form1
    Dim sjcwindow As jcwindow = Nothing
    Public ipath As String
    ''' <summary>
    ''' The a* fields hold what main parsed from the current result. main resets them before each
    ''' parse, and DataSave, printing and FormClosed read them later, so they must keep the last
    ''' lookup's values between calls.
    ''' </summary>
    Public aimg As String
    Public aart As String
    Public acdt As String
    Public apub As String
    Public aosl As String
    Public achk As String
    Public aasn As String
    Public dldir As String
    ''' <summary>
    ''' acdtc is the display form of the title and acdtz its file-name form. acdtz differs only in
    ''' having underscores where acdtc has spaces; it becomes the SaveTitle part of the cover and
    ''' track-list file names.
    ''' </summary>
    Public acdtc As String
    Public acdtz As String
    Public aimgw As Integer
    Public aimgh As Integer
    ''' <summary>
    ''' Stop flag for the batch run. Button5 sets it to 1, the batch loop checks it after each main
    ''' call and sets it back to 0 when it stops.
    ''' </summary>
    Public bc As Integer
    ''' <summary>
    ''' FileStream over the current cover file. main opens it, and DataSave closes it on every path.
    ''' </summary>
    Public JImg
    Private tln As String
    ''' <summary>
    ''' Number of the page being printed. prt_Click sets it to 1 before printing, and each PrintPage
    ''' call draws it and then adds 1.
    ''' </summary>
    Private ppg As Integer = 1
    Private plst As Integer = 0
    Public PGName As String = "Amazon CD 検索システム"
    Public noup As Integer
    ''' <summary>
    ''' Reader over the track list text. It is created on page 1 only and shared across PrintPage
    ''' calls, so each page continues from the line where the previous page stopped.
    ''' </summary>
    Private psltmp As StringReader
    ''' <summary>
    ''' Printable width measured on page 1 and reused for the layout of every later page.
    ''' </summary>
    Private pwid As Integer

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        main()
    End Sub

    ''' <summary>
    ''' Returns DataSave's Boolean result as Object, or Nothing when the input is rejected or the
    ''' response reports an error. The batch loop treats Nothing as not saved.
    ''' </summary>
    Public Function main() As Object
        Text = PGName & " - 初期化しています。"
        Dim AWS_ACCESS_KEY_ID As String = "YOUR_AWS_ACCESS_KEY_ID"

        Dim AWS_SECRET_KEY As String = "YOUR_AWS_SECRET_KEY"

        Dim ENDPOINT As String = "webservices.amazon.co.jp"

        Dim doc As New XmlDocument()

        Dim ns As New XmlNamespaceManager(doc.NameTable)


        Dim cot As Integer = 0

        Dim SngLst As String = ""
        Dim SngTitle As String = ""

        Dim rls_ean As String = ""
        Dim rls_ria As String = ""
        Dim rls_dsc As String = ""

        Dim WC As New System.Net.WebClient()

        ' The prompt names whichever lookup type is selected in id, using its text.
        If EAN.Text = "" Then
            MsgBox("" & id.Text & "を入力してください。")
            Return Nothing
        End If


        ' Every character of a barcode must be a half-width digit.
        If id.SelectedIndex = 0 And EAN.Text Like "*[!0-9]*" Then
            MsgBox("バーコードは半角数字で入力してください。")
            EAN.Focus()
            EAN.SelectAll()
            Return Nothing
        End If
        Text = PGName & " - Amazonに要求を送信しています。"
        Dim requestUrl As String
        ' The parameters to the ItemLookup operation. We want this operation
        ' to return the item details and the item's attributes.

        Dim request As Dictionary(Of String, String) = New Dictionary(Of String, String)()
        request("Service") = "AWSECommerceService"
        request("Version") = "2011-08-01"
        request("ResponseGroup") = "Large"

        ' Index 0 looks an item up by EAN with ItemLookup, and index 1 sends the text as keywords
        ' to ItemSearch. Both requests are limited to the Music index.
        If (id.SelectedIndex = 0) Then
            request("Operation") = "ItemLookup"
            request("IdType") = "EAN"
            request("ItemId") = EAN.Text
        End If
        If (id.SelectedIndex = 1) Then
            request("Operation") = "ItemSearch"
            request("Keywords") = EAN.Text
        End If
        request("SearchIndex") = "Music"

        request("AssociateTag") = "YOUR_ASSOCIATE_TAG"


        Dim ItmPg As String = "" ' < ------------------------------------------------------取得ページ指定用

        Dim BrwsNd As String = "" ' < -------------------------------------------カテゴリー指定用

        ' ItemPage and BrowseNode are sent only when they are non-empty.
        If (ItmPg.Length > 0) Then
            request("ItemPage") = ItmPg
        End If

        Text = PGName & " - Amazonからの応答を待っています。"

        If (BrwsNd.Length > 0) Then
            request("BrowseNode") = BrwsNd
        End If

        ' Set up the signed requests helper.
        Dim helper As SignedRequestHelper = New SignedRequestHelper(AWS_ACCESS_KEY_ID, AWS_SECRET_KEY, ENDPOINT)
        ' Sign the request.
        requestUrl = helper.Sign(request)
        ' Make an HTTP request and check to see if there were
        ' any errors.
        doc.Load(requestUrl)

        ' The response uses a default namespace, so every XPath below needs this aws prefix to
        ' match any element.
        ns.AddNamespace("aws", "http://webservices.amazon.com/AWSECommerceService/2011-08-01")

        ' TypeCode chooses the response root element. For example, index 1 builds
        ' "/aws:ItemSearchResponse/aws:Items/...", while indexes 0 and 2 build ItemLookupResponse
        ' paths.
        Dim TypeCode As String
        If id.SelectedIndex = 0 Then TypeCode = "Lookup"
        If id.SelectedIndex = 1 Then TypeCode = "Search"
        If id.SelectedIndex = 2 Then TypeCode = "Lookup"

        ' Clears the shared fields first, so an element missing from this response cannot leave a
        ' value from the previous lookup on screen or in the CSV.
        aosl = ""
        acdt = ""
        aart = ""
        apub = ""
        aasn = ""
        cot = 0
        SngTitle = ""
        rls_ean = ""
        rls_ria = ""
        rls_dsc = ""
        aimg = ""
        aimgw = 0
        aimgh = 0
        ' Any Error element under the request means failure. Only the first error's Message is
        ' shown, and nothing is saved.
        Dim errors As XmlNodeList = doc.SelectNodes("/aws:Item" & TypeCode & "Response/aws:Items/aws:Request/aws:Errors/aws:Error", ns)
        If errors.Count <> 0 Then
            Dim msg As String = doc.DocumentElement.SelectSingleNode("/aws:Item" & TypeCode & "Response/aws:Items/aws:Request/aws:Errors/aws:Error/aws:Message", ns).InnerText
            MsgBox(msg, MsgBoxStyle.Critical)
            EAN.Focus()
            EAN.SelectAll()
            Return Nothing
        End If
        Text = PGName & " - データ処理中（基礎情報を解析しています。）"
        Dim ITC As Integer
        Dim NTP As Object
        Dim Tw As Long
        Dim TrkL As Long
        Dim DTrkL As Long
        Dim TStr As String
        Dim xn As String
        ' Only the first Item in the response is used, so a keyword search shows and saves its top
        ' hit only.
        Dim Item As XmlElement = doc.DocumentElement.SelectSingleNode("(//aws:Item" & TypeCode & "Response/aws:Items/aws:Item)[1]", ns)

        ' Each value is read only when its element exists; otherwise the value reset above
        ' remains.
        If Item.SelectNodes("aws:LargeImage/aws:URL", ns).Count <> 0 Then aimg = Item.SelectSingleNode("aws:LargeImage/aws:URL", ns).InnerText
        If Item.SelectNodes("aws:LargeImage/aws:Width", ns).Count <> 0 Then aimgw = CInt(Int(Item.SelectSingleNode("aws:LargeImage/aws:Width", ns).InnerText))
        If Item.SelectNodes("aws:LargeImage/aws:Height", ns).Count <> 0 Then aimgh = CInt(Int(Item.SelectSingleNode("aws:LargeImage/aws:Height", ns).InnerText))
        If Item.SelectNodes("aws:ItemAttributes/aws:Artist", ns).Count <> 0 Then aart = Item.SelectSingleNode("aws:ItemAttributes/aws:Artist", ns).InnerText
        If Item.SelectNodes("aws:ItemAttributes/aws:Title", ns).Count <> 0 Then acdt = Item.SelectSingleNode("aws:ItemAttributes/aws:Title", ns).InnerText
        If Item.SelectNodes("aws:ItemAttributes/aws:Label", ns).Count <> 0 Then apub = Item.SelectSingleNode("aws:ItemAttributes/aws:Label", ns).InnerText
        If Item.SelectNodes("aws:ItemAttributes/aws:ReleaseDate", ns).Count <> 0 Then aosl = Item.SelectSingleNode("aws:ItemAttributes/aws:ReleaseDate", ns).InnerText
        If Item.SelectNodes("aws:ASIN", ns).Count <> 0 Then aasn = Item.SelectSingleNode("aws:ASIN", ns).InnerText
        ' NumberOfDiscs arrives as text and is converted implicitly to Integer. That number sets
        ' how many discs the track loop visits.
        If Item.SelectNodes("aws:ItemAttributes/aws:NumberOfDiscs", ns).Count <> 0 Then cot = Item.SelectSingleNode("aws:ItemAttributes/aws:NumberOfDiscs", ns).InnerText
        If Item.SelectNodes("aws:ItemAttributes/aws:EAN", ns).Count <> 0 Then rls_ean = Item.SelectSingleNode("aws:ItemAttributes/aws:EAN", ns).InnerText
        ' RunningTime gives the number for rls_ria and its Units attribute for rls_dsc, which are
        ' shown together as the playing time.
        If Item.SelectNodes("aws:ItemAttributes/aws:RunningTime", ns).Count <> 0 Then rls_ria = Item.SelectSingleNode("aws:ItemAttributes/aws:RunningTime", ns).InnerText : NTP = Item.SelectSingleNode("aws:ItemAttributes/aws:RunningTime", ns) : rls_dsc = NTP.Attributes("Units").Value
        Text = PGName & " - データ処理中（ディスク情報を解析中）"
        ' The track list is rebuilt only while track lists are enabled. Otherwise SLs keeps its
        ' old text.
        If nosl.CheckState = CheckState.Unchecked Then
            SngLst = ""
            ' Discs are visited 1 to cot. A disc number with no Disc element is skipped entirely,
            ' without a header.
            For CSN As Integer = 1 To cot
                TrkL = 1
                DTrkL = 0
                TStr = Item.SelectNodes("aws:Tracks/aws:Disc[@Number=" & CSN & "]", ns).Count
                If TStr <> 0 Then
                    Text = PGName & " - データ処理中（楽曲リストを生成中）"
                    xn = Item.SelectSingleNode("aws:Tracks/aws:Disc[@Number=" & CSN & "]", ns).InnerXml
                    ITC = 0
                    ' Counts the tracks by scanning the disc's raw XML for closing Track tags.
                    ' Each pass cuts the text up to index+7, which drops that tag except its final
                    ' ">", so the next search finds the next tag. A disc with 12 tracks ends with
                    ' DTrkL = 12.
                    Tw = xn.Length
                    Do Until Tw = 0
                        If xn.IndexOf("</Track>") > 0 Then
                            xn = xn.Remove(0, xn.IndexOf("</Track>") + 7)
                            DTrkL = DTrkL + 1
                        Else
                            Tw = 0
                        End If
                    Loop
                    SngLst = SngLst & "【Disc " & CSN & "】" & vbCrLf
                    ' ITC stays 0, so the loop ends only when TrkL passes DTrkL. For DTrkL = 3 it
                    ' reads Track[@Number=1] through [@Number=3] and then exits at TrkL = 4. The
                    ' track numbers are assumed to run 1 to the count.
                    Do Until ITC <> 0
                        If DTrkL < TrkL Then Exit Do
                        SngTitle = Item.SelectSingleNode("aws:Tracks/aws:Disc[@Number=" & CSN & "]/aws:Track[@Number=" & TrkL & "]", ns).InnerText
                        SngLst = SngLst & TrkL & " : " & SngTitle & vbCrLf
                        TrkL = TrkL + 1
                    Loop
                End If
            Next
            SLs.Text = SngLst
        End If

        ' Normalizes the title. Everything is widened, then abch narrows full-width letters and
        ' digits again, and the characters listed below are swapped. Full-width spaces, which
        ' include widened ASCII spaces, become underscores. For example, "Best of 2010" becomes
        ' acdtz "Best_of_2010" and acdtc "Best of 2010".
        acdtz = StrConv(acdt, VbStrConv.Wide)
        acdtz = abch(acdtz)
        acdtz = Replace(acdtz, "\", "￥")
        acdtz = Replace(acdtz, """", ChrW(&H201D))
        acdtz = Replace(acdtz, "'", "’")
        acdtz = Replace(acdtz, "－", "-")
        acdtz = Replace(acdtz, "　", "_")
        acdtz = Replace(acdtz, "~", "～")
        acdtc = Replace(acdtz, "_", " ")

        osl.Text = aosl
        title.Text = acdtc
        art.Text = aart
        lab.Text = apub
        asin.Text = aasn
        discnum.Text = CStr(cot)
        hean.Text = rls_ean
        rtime.Text = rls_ria
        cunt.Text = rls_dsc
        Dim EF As Integer
        ' Lets the form repaint the new field values before the cover download blocks the UI
        ' thread.
        Application.DoEvents()

        If aimg <> "" Then
            ' The cover is always saved to tmp.jpg in the program folder, replacing any previous
            ' one. DataSave later copies it under its final name.
            WC.DownloadFile(aimg, My.Application.Info.DirectoryPath & "\tmp.jpg")
            ' Opened for reading only, so that DataSave can copy the file while it is open. jct
            ' shows a copy of the image, which stays drawable after DataSave closes the stream.
            JImg = New FileStream(My.Application.Info.DirectoryPath & "\tmp.jpg", FileMode.Open, FileAccess.Read)
            jct.Image = New Bitmap(Image.FromStream(JImg))


            ' EF is the cover's longer side, or the shared size if it is square. Covers larger
            ' than the picture box are zoomed and smaller ones centred. For example, 500×375 in a
            ' 250-high box gives Zoom. When EF equals the height exactly, the previous SizeMode
            ' stays.
            If aimgh > aimgw Then EF = aimgh
            If aimgh < aimgw Then EF = aimgw
            If aimgh = aimgw Then EF = (CInt((aimgw + aimgh) / 2))
            If EF < jct.Height Then
                jct.SizeMode = PictureBoxSizeMode.CenterImage
            End If
            If EF > jct.Height Then
                jct.SizeMode = PictureBoxSizeMode.Zoom
            End If

        Else
            jct.Image = My.Resources.cd_250
        End If
        ' The cover window shows the same image as the main preview.
        jcwindow.jcf.Image = jct.Image
        Threading.Thread.Sleep(3)
        Refresh()


        ' With confirmation on, answering No calls DataSave(False), which deletes tmp.jpg and
        ' returns False without writing anything.
        If KK.CheckState = CheckState.Checked Then
            If MsgBox("この情報で登録しますか？", vbYesNo, "CSV登録確認") = MsgBoxResult.Yes Then
                Return DataSave(True, title.Text, art.Text, lab.Text, osl.Text, asin.Text, acdtz, aimg, aimgw, aimgh, rtime.Text, cunt.Text, hean.Text, SLs.Text)
            Else
                Return DataSave(False)
            End If
        Else
            Return DataSave(True, title.Text, art.Text, lab.Text, osl.Text, asin.Text, acdtz, aimg, aimgw, aimgh, rtime.Text, cunt.Text, hean.Text, SLs.Text)
        End If
    End Function


    ''' <summary>
    ''' Parameters follow the CSV column order. With CSVWriteOK False, the other arguments are
    ''' ignored and only the temporary cover is cleaned up.
    ''' </summary>
    Public Function DataSave(ByVal CSVWriteOK As Boolean, Optional ByVal CDTitle As String = "", Optional ByVal AlbArt As String = "", Optional ByVal AlbLabel As String = "", Optional ByVal RelsDate As String = "", Optional ByVal ASINCode As String = "", Optional ByVal SaveTitle As String = "", Optional ByVal ImageURL As String = "", Optional ByVal ImageSizeX As Integer = 0, Optional ByVal ImageSizeY As Integer = 0, Optional ByVal PlyTime As String = "", Optional ByVal PlyTimeUnit As String = "", Optional ByVal EANCode As String = "", Optional ByVal SongList As String = "") As Boolean
        Dim CSVSTxt As String = ""
        Text = PGName & " - 画像データディレクトリ確認中"

        ' Cover images go to the folder in DLD, or to the desktop when DLD is blank.
        If DLD.Text = "" Then
            ipath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If

        If DLD.Text <> "" Then
            ipath = DLD.Text
        End If

        ' Builds the cover path as folder\SaveTitle_ASIN.jpg, using the aasn field. For example,
        ' "Best_of_2010" with ASIN A1 gives "...\Best_of_2010_A1.jpg". Without a cover the path is
        ' blank, and the CSV column is blank too.
        If aimg <> "" Then
            dldir = "" & ipath & "\" & SaveTitle & "_" & aasn & ".jpg"
        End If

        If aimg = "" Then
            dldir = ""
        End If


        Text = PGName & " - 画像ファイル取得中"

        Dim TrkName As String
        Dim TrkDir As String = "" & My.Application.Info.DirectoryPath & "\SongLists\"

        Dim svs As StreamWriter


        ' Track lists are saved as SongLists\SaveTitle_ASIN.txt under the program folder. With
        ' track lists disabled, the name is blanked, so the CSV column stays empty.
        TrkName = TrkDir & SaveTitle & "_" & aasn & ".txt"

        If nosl.CheckState = CheckState.Checked Then
            TrkName = ""
        End If

        ' One row of 13 values matching the 13 header names. Text values are double-quoted, the
        ' two image sizes are not, and the row ends with a trailing comma.
        CSVSTxt = """" & CDTitle & """,""" & AlbArt & """,""" & AlbLabel & """,""" & RelsDate & """,""" & ASINCode & """,""" & dldir & """,""" & ImageURL & """," & ImageSizeX & "," & ImageSizeY & ",""" & PlyTime & """,""" & PlyTimeUnit & """,""" & EANCode & """,""" & TrkName & """," & vbCrLf

        ' Dir returns "" when the CSV does not exist yet, so the header is written only once, at
        ' the top of a new file.
        If Dir("" & My.Application.Info.DirectoryPath & "\取得CD情報.csv") = "" Then
            CSVSTxt = "CDタイトル,アルバムアーティスト,レーベル,発売日（登録日）,ASINコード,保存先,Amazon画像URL,画像サイズ（横）,画像サイズ（縦）,演奏時間,演奏時間単位,EANコード,トラックリスト" & vbCrLf & CSVSTxt
        End If
        Text = PGName & " - CSV登録中"
        If CSVWriteOK = True Then
            Dim sw As StreamWriter
            If (Directory.Exists(TrkDir) = False) Then
                MkDir(TrkDir)
            End If
            ' The track list file is overwritten, while the CSV below is opened in append mode.
            ' Both use Shift_JIS.
            If nosl.CheckState = CheckState.Unchecked Then svs = New StreamWriter(TrkName, False, System.Text.Encoding.GetEncoding("shift_jis")) : svs.Write(SongList) : svs.Close()
            sw = New StreamWriter("" & My.Application.Info.DirectoryPath & "\取得CD情報.csv", True, System.Text.Encoding.GetEncoding("shift_jis"))

            sw.Write(CSVSTxt)
            sw.Close()
            ' In barcode mode the input is cleared for the next scan, and printing becomes
            ' available once a record has been saved.
            If id.SelectedIndex = 0 Then EAN.Text = "" : prt.Enabled = True
            If aimg <> "" Then
                If (Directory.Exists(ipath) = False) Then
                    MkDir(ipath)
                End If
                ' tmp.jpg is copied over any existing file, then the preview is reloaded from the
                ' saved copy so the temporary file's stream can be closed. A declined confirmation
                ' deleted tmp.jpg, so a manual save after it downloads the cover again.
                If Not File.Exists(My.Application.Info.DirectoryPath & "\tmp.jpg") Then My.Computer.Network.DownloadFile(aimg, My.Application.Info.DirectoryPath & "\tmp.jpg")
                File.Copy(My.Application.Info.DirectoryPath & "\tmp.jpg", dldir, True)
                JImg.close()
                JImg = New FileStream(dldir, FileMode.Open)
                jct.Image = New Bitmap(Image.FromStream(JImg))
            End If
            ' Appends the EAN only, one per line, to the barcode list that the batch button can
            ' read back.
            If blst.CheckState = CheckState.Checked Then
                Text = PGName & " - バーコードリスト処理中"
                Dim sb As StreamWriter
                sb = New StreamWriter("" & My.Application.Info.DirectoryPath & "\バーコードリスト.txt", True, System.Text.Encoding.GetEncoding("shift_jis"))
                sb.Write("" & EANCode & vbCrLf)
                sb.Close()
            End If
            If JImg IsNot Nothing Then
                JImg.close()
            End If
        Else
            If JImg IsNot Nothing Then
                JImg.close()
            End If
            ' The declined record leaves no temporary cover behind, and the title bar returns to
            ' the bare program name.
            File.Delete(My.Application.Info.DirectoryPath & "\tmp.jpg")
            Text = PGName
            Return False
        End If
        Text = PGName
        Return True
    End Function

    ''' <summary>
    ''' For example, "ＡＢＣ１２" becomes "ABC12". Other full-width characters, such as full-width
    ''' spaces, pass through unchanged.
    ''' </summary>
    Public Shared Function abch(ByVal s As String) As String '全角英数字を半角

        ' 全角の英数字に当てはまるか
        Dim re As Text.RegularExpressions.Regex _
            = New Text.RegularExpressions.Regex( _
                "[０-９Ａ-Ｚａ-ｚ]+")
        ' 当てはまる部分を半角にして返す
        abch = re.Replace(s, New Text.RegularExpressions.MatchEvaluator( _
            AddressOf myReplacer))
    End Function

    ''' <summary>
    ''' Used as the MatchEvaluator for abch. Each matched run is narrowed as a whole.
    ''' </summary>
    Public Shared Function myReplacer( _
          ByVal m As Text.RegularExpressions.Match) As String
        Return StrConv(m.Value, VbStrConv.Narrow)
    End Function


    ''' <summary>
    ''' Opens the shell folder picker through late-bound COM. The chosen path goes to ipath and DLD,
    ''' and FormClosed saves it to the settings file.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim objWS
        Dim objW

        objW = CreateObject("Shell.Application")
        objWS = objW.BrowseForFolder(0, "フォルダを選んでください", &H11, "")
        ' A cancelled dialog leaves the folder box as it was.
        If Not objWS Is Nothing Then
            ipath = objWS.Items.Item.Path
            DLD.Text = ipath
        End If

        objW = Nothing
        objWS = Nothing
    End Sub


    ''' <summary>
    ''' Reads acdrd.conf in the order FormClosed writes it: image folder, lookup type,
    ''' no-track-list, barcode-list and confirmation states. A missing later line reads as Nothing,
    ''' which VB compares equal to "", so that setting is skipped.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        id.SelectedIndex = 0
        If Dir("" & My.Application.Info.DirectoryPath & "\acdrd.conf") <> "" Then
            Dim scl As New System.IO.StreamReader("" & My.Application.Info.DirectoryPath & "\acdrd.conf", System.Text.Encoding.UTF8)
            DLD.Text = scl.ReadLine()
            id.SelectedIndex = Int(scl.ReadLine())
            Dim NL As String = scl.ReadLine()
            If NL <> "" Then nosl.CheckState = CInt(NL)
            Dim BL As String = scl.ReadLine()
            If BL <> "" Then blst.CheckState = CInt(BL)
            Dim KK As String = scl.ReadLine()
            If KK <> "" Then Me.KK.CheckState = CInt(KK)

            scl.Close()
        End If
        Text = PGName
        Icon = My.Resources.CDJ
    End Sub


    ''' <summary>
    ''' Turns the IME off for barcode digits and leaves it to the user for keyword entry.
    ''' </summary>
    Private Sub id_SelectedIndexChanged(sender As Object, e As EventArgs) Handles id.SelectedIndexChanged, id.Click
        If id.SelectedIndex = 0 Then
            EAN.ImeMode = ImeMode.Disable
        End If
        If id.SelectedIndex = 1 Then
            EAN.ImeMode = ImeMode.NoControl
        End If
    End Sub

    ''' <summary>
    ''' Clicking the cover opens the separate cover window, which main keeps showing the current
    ''' image.
    ''' </summary>
    Private Sub jct_Click(sender As Object, e As EventArgs) Handles jct.Click
        jcwindow.Show()
    End Sub

    ''' <summary>
    ''' Opens the product page for the ASIN shown on the form; nothing happens when no ASIN has been
    ''' loaded.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If asin.Text <> "" Then
            Dim cdp As String

            cdp = "http://www.amazon.co.jp/dp/" & asin.Text & ""

            ' Mono's shell execute opens no URL, so on Unix the URL is handed to xdg-open.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                System.Diagnostics.Process.Start("xdg-open", cdp)
            Else
                System.Diagnostics.Process.Start(cdp)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resetting ppg to 1 makes the first PrintPage call remeasure the page and restart the track
    ''' list reader. Print keeps raising PrintPage while HasMorePages is set.
    ''' </summary>
    Private Sub prt_Click(sender As Object, e As EventArgs) Handles prt.Click
        PrintDocument1.DocumentName = "AmazonCDSearch_" & title.Text
        ppg = 1
        Try
            PrintDocument1.Print()
        Catch ex As Exception
            MsgBox("プリントエラーが発生しました。", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Every page repeats the title, cover and attribute block, then continues the track list from
    ''' psltmp.
    ''' </summary>
    Public Sub PrintDocument1_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim f1 As New Font("ＭＳ ゴシック", 18, FontStyle.Regular)
        Dim f2 As New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
        Dim myPen As New Pen(Brushes.Black, 2)
        Dim myPen2 As New Pen(Brushes.Gray, 1)
        Dim PicPen As New Pen(Color.Black, 2)

        Dim STp As Integer = CInt(f2.GetHeight(e.Graphics))
        Dim TitleH As Integer = CInt(f1.GetHeight(e.Graphics) + 12)

        Dim PimgW As Integer = 250
        Dim WRTp As Integer
        Dim phi As Double
        Dim el As Integer
        Dim pt As Integer


        ' Width and height of the printable area are swapped in landscape, so pwid is always the
        ' horizontal extent.
        If ppg = 1 Then
            If PrintDocument1.PrinterSettings.DefaultPageSettings.Landscape = False Then
                pwid = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width)
            End If
            If PrintDocument1.PrinterSettings.DefaultPageSettings.Landscape = True Then
                pwid = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height)
            End If
            If PrintDocument1.PrinterSettings.DefaultPageSettings.Landscape = False Then
                WRTp = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Height)
            End If
            If PrintDocument1.PrinterSettings.DefaultPageSettings.Landscape = True Then
                WRTp = CInt(PrintDocument1.PrinterSettings.DefaultPageSettings.PrintableArea.Width)
            End If
            psltmp = New StringReader(SLs.Text)
        End If

        ' Allows (pwid - 10) / f1.Height - 10 characters. For example, pwid 800 and a font height
        ' of 24 allow about 23 characters, and longer titles are cut there with an ellipsis.
        If title.Text.Length > ((pwid - 10) / f1.Height) - 10 Then
            e.Graphics.DrawString(Mid(title.Text, 1, CInt(((pwid - 10) / f1.Height) - 10)) & "…のCD情報", f1, Brushes.Black, 10, 5)
        Else
            e.Graphics.DrawString(title.Text & "のCD情報", f1, Brushes.Black, 10, 5)
        End If
        e.Graphics.DrawLine(myPen, 0, TitleH, pwid, TitleH)

        ' Covers at least 250 wide are scaled to 250 wide; 500×400 gives phi 0.5 and el 200.
        ' Narrower covers keep their size inside a 250×250 frame drawn with a thinner pen.
        If aimgw >= PimgW Then phi = PimgW / aimgw
        If aimgw < PimgW Then phi = PimgW
        If aimgw >= PimgW Then el = CInt(aimgh * phi)
        If aimgw < PimgW Then el = PimgW
        If aimgw < PimgW Then PicPen = New Pen(Color.Black, 1)

        ' Centring offsets for a small cover. For example, 200×150 gives px 35 and py TitleH + 50.
        Dim px As Integer = CInt(10 + ((PimgW - aimgw) / 2))
        Dim py As Integer = CInt(TitleH + ((PimgW - aimgh) / 2))

        e.Graphics.DrawRectangle(PicPen, 10, TitleH + 5, PimgW, el)

        If aimgw < PimgW Then e.Graphics.DrawImage(jct.Image, px, py, aimgw, aimgh)
        If aimgw >= PimgW Then e.Graphics.DrawImage(jct.Image, 10, TitleH + 5, PimgW, el)

        ' Each attribute row moves down by one small-font line plus 8, with a grey rule drawn 4
        ' above its text.
        Dim iy As Integer = TitleH + 9
        Dim ty As Integer = 0

        e.Graphics.DrawString("タ イ ト ル ：" & title.Text, f2, Brushes.Black, PimgW + 25, iy)
        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        iy += STp + 8

        e.Graphics.DrawString("アーティスト：" & art.Text, f2, Brushes.Black, PimgW + 25, iy)
        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        iy += STp + 8

        e.Graphics.DrawString("発 　売 　日：" & osl.Text, f2, Brushes.Black, PimgW + 25, iy)
        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        iy += STp + 8

        e.Graphics.DrawString("レ ー ベ ル ：" & lab.Text, f2, Brushes.Black, PimgW + 25, iy)
        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        iy += STp + 8

        e.Graphics.DrawString("ディスク枚数：" & discnum.Text & " 枚", f2, Brushes.Black, PimgW + 25, iy)
        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        iy += STp + 8

        e.Graphics.DrawString("演 奏 時 間 ：" & rtime.Text & " " & cunt.Text, f2, Brushes.Black, PimgW + 25, iy)
        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        iy += STp + 8

        e.Graphics.DrawString("EAN(JAN)ｺｰﾄﾞ：" & hean.Text & "", f2, Brushes.Black, PimgW + 25, iy)
        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        iy += STp + 8

        e.Graphics.DrawLine(myPen2, PimgW + 20, iy - 4, pwid - 30, iy - 4)

        ' The separator line and the track list start both follow from el, the drawn cover height,
        ' so the list always begins below the picture; ty is 0 here.
        e.Graphics.DrawLine(myPen, 0, el + 40, pwid, el + 40)

        pt = CInt(ty * 0.25 + el + 45)
        If nosl.CheckState = CheckState.Unchecked Then

            ' Each track line moves down 1.25 small-font lines, and disc headers get a shaded
            ' band. When lines remain and the next one would cross the bottom margin, the page
            ' ends with HasMorePages set and the reader keeps its position.
            Do While (psltmp.Peek() >= 0)

                pt = CInt(pt + (STp * 1.25))
                tln = psltmp.ReadLine()
                If tln.StartsWith("【Disc ") = True Then
                    e.Graphics.FillRectangle(Brushes.WhiteSmoke, 18, pt - 2, pwid - 22, STp + 2)
                End If
                e.Graphics.DrawString(tln, f2, Brushes.Black, 20, pt)
                If psltmp.Peek >= 0 Then
                    If (pt + (STp * 1.25)) > (e.MarginBounds.Y + e.MarginBounds.Height) Then
                        e.HasMorePages = True
                        Exit Do
                    End If
                End If


            Loop
        End If

        ' Places the page number near the right edge. Str adds a leading space, so page 1 has
        ' length 2 and sits (STp / 2) × 11 + 5 in from pwid.
        e.Graphics.DrawString("" & ppg & " ページ目", f2, Brushes.Black, pwid - ((STp / 2) * (Str(ppg).Length + 9)) - 5, pt + (STp * 1.25))
        ppg = ppg + 1


    End Sub

    ''' <summary>
    ''' Saves the five settings lines that Form1_Load reads back. Str adds a leading space, as in "
    ''' 0", which Int and CInt accept on load. End then shuts down the whole program, including the
    ''' cover window.
    ''' </summary>
    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim scl As System.IO.StreamWriter
        Dim CCL As String
        CCL = "" & DLD.Text & vbLf & Str(id.SelectedIndex) & vbLf & Str(nosl.CheckState) & vbLf & Str(blst.CheckState) & vbLf & Str(KK.CheckState) & ""
        scl = New System.IO.StreamWriter("" & My.Application.Info.DirectoryPath & "\acdrd.conf", False, System.Text.Encoding.UTF8)
        scl.Write(CCL)
        scl.Close()
        If aimg <> "" Then
            File.Delete(My.Application.Info.DirectoryPath & "\tmp.jpg")
        End If

        End
    End Sub

    ''' <summary>
    ''' Returns focus to the input with its text selected, ready for the next entry.
    ''' </summary>
    Private Sub id_SelectedValueChanged(sender As Object, e As EventArgs) Handles id.SelectedValueChanged
        EAN.Focus()
        EAN.SelectAll()
    End Sub


    ''' <summary>
    ''' Batch mode reads a Shift_JIS text file and runs one lookup per line, forcing barcode mode
    ''' and locking the inputs while it runs. The stop button is processed during main's DoEvents,
    ''' and the flag is checked after each record.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        OpenFileDialog1.Filter =
                "テキストファイル|*.txt|すべてのファイル|*.*"
        OpenFileDialog1.FileName = ""
        ' Stream Reader変数の作成
        Dim sr As System.IO.StreamReader
        Dim fa As String
        Dim nyr As Integer

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim BKS As Byte
            ' The barcode-list option is switched off for the run so the barcodes being read are
            ' not appended to バーコードリスト.txt again. It is restored when the run ends or is stopped.
            BKS = blst.CheckState
            blst.CheckState = CheckState.Unchecked

            '選択されたファイルの絶対パスを取得
            fa = OpenFileDialog1.FileName

            sr = New System.IO.StreamReader(fa, System.Text.Encoding.GetEncoding("Shift_jis"))
            System.IO.Directory.SetCurrentDirectory(My.Application.Info.DirectoryPath)
            id.SelectedIndex = 0
            id.Enabled = False
            EAN.Enabled = False

            Button5.Enabled = True
            Do While sr.Peek() >= 0
                EAN.Text = sr.ReadLine()
                Text = PGName & " - 一括処理中 " & EAN.Text
                ' Counts only the CDs that were saved: main returns DataSave's result.
                If main() Then nyr += 1
                If bc = 1 Then
                    sr.Close()
                    MsgBox("処理を中止しました。")
                    bc = 0
                    blst.CheckState = BKS
                    id.Enabled = True
                    EAN.Enabled = True
                    Text = PGName
                    Return
                End If
            Loop
            sr.Close()
            Text = PGName
            id.Enabled = True
            EAN.Enabled = True
            Button5.Enabled = False
            MsgBox("" & nyr & "件のCD情報を取得しました。")
            blst.CheckState = BKS
        End If

    End Sub

    ''' <summary>
    ''' Hiding the track list also shrinks the form by the list's height, and showing it grows the
    ''' form again. Loading a saved setting triggers this too.
    ''' </summary>
    Private Sub nosl_CheckedChanged(sender As Object, e As EventArgs) Handles nosl.CheckedChanged
        If nosl.CheckState = CheckState.Checked Then
            SLs.Visible = False
            Height = Height - SLs.Height
        Else
            SLs.Visible = True
            Height = Height + SLs.Height
        End If
    End Sub


    ''' <summary>
    ''' Only sets the flag; the batch loop stops after the record it is currently processing.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        bc = 1
        Button5.Enabled = False
    End Sub

    ''' <summary>
    ''' Keeps the cover window attached to the right edge of the main form as the form moves.
    ''' </summary>
    Private Sub Form1_Move(sender As Object, e As EventArgs) Handles Me.Move
        jcwindow.Location = New Point(Location.X + Width, Location.Y)
    End Sub


    ''' <summary>
    ''' Saves whatever is on screen now, including edits to the fields, with the cover path and
    ''' title from the last lookup.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If MsgBox("現在画面に表示されている内容で保存します。よろしいですか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            DataSave(True, title.Text, art.Text, lab.Text, osl.Text, asin.Text, acdtz, aimg, aimgw, aimgh, rtime.Text, cunt.Text, hean.Text, SLs.Text)
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in the input runs a lookup, which suits barcode scanners that send Enter
    ''' after each code.
    ''' </summary>
    Private Sub EAN_KeyPress(sender As Object, e As KeyPressEventArgs) Handles EAN.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            main()
        End If
    End Sub
End Class
