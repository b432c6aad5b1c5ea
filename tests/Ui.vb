Imports System.Reflection

''' <summary>
''' Drives the program's own Form1 default instance as a user would, and answers its dialogs.
''' </summary>
Friend Module Ui
    Private shown As Boolean

    ''' <summary>The folder beside the program, where it keeps its CSV, lists, tmp.jpg and acdrd.conf.</summary>
    Friend ReadOnly Property AppDir As String
        Get
            Return Global.AmazonCDSearch.My.MyProject.Application.Info.DirectoryPath
        End Get
    End Property

    ''' <summary>
    ''' The main form, shown once with no saved settings. Each call clears what earlier lookups saved and
    ''' sets the defaults again, with a new empty image folder.
    ''' </summary>
    Friend Function MainForm() As Form1
        Dim form As Form1 = Global.AmazonCDSearch.My.MyProject.Forms.Form1
        If Not shown Then
            File.Delete(Path.Combine(AppDir, "acdrd.conf"))
            form.Show()
            shown = True
        End If
        For Each name In {"取得CD情報.csv", "バーコードリスト.txt", "tmp.jpg"}
            File.Delete(Path.Combine(AppDir, name))
        Next
        If Directory.Exists(Path.Combine(AppDir, "SongLists")) Then Directory.Delete(Path.Combine(AppDir, "SongLists"), True)
        form.id.SelectedIndex = 0
        form.nosl.Checked = False
        form.blst.Checked = True
        form.KK.Checked = False
        form.DLD.Text = NewFolder()
        Return form
    End Function

    Friend Function NewFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>The rows of 取得CD情報.csv, header included, as the program wrote them in Shift_JIS.</summary>
    Friend Function CsvLines() As String()
        Dim csv = Path.Combine(AppDir, "取得CD情報.csv")
        If Not File.Exists(csv) Then Return {}
        Return File.ReadAllLines(csv, System.Text.Encoding.GetEncoding("shift_jis"))
    End Function

    ''' <summary>Raises a control's event as the user's click or key does, through its protected On... method.</summary>
    Friend Sub Raise(control As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>Types text into the input box and clicks 検索, answering its dialogs as Answering does.</summary>
    Friend Function Search(text As String, ParamArray answers() As Object) As List(Of String)
        Dim form As Form1 = Global.AmazonCDSearch.My.MyProject.Forms.Form1
        form.EAN.Text = text
        Return Answering(Sub() form.Button2.PerformClick(), answers)
    End Function

    Friend Sub PressEnter(box As TextBox)
        Raise(box, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
    End Sub

    ''' <summary>
    ''' Runs action and answers each modal dialog that it opens, in turn, with the next of answers: a
    ''' DialogResult for a message box (OK when none is left), a path for a file or folder chooser (any
    ''' other answer cancels it), or a Func(Of DialogResult) that acts first and then gives the answer.
    ''' Returns the message boxes' texts.
    ''' </summary>
    Friend Function Answering(action As Action, ParamArray answers() As Object) As List(Of String)
        Dim texts As New List(Of String)
        Dim pending As New Queue(Of Object)(answers)
        Dim answered As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not answered.Contains(f)).ToList()
                    answered.Add(dialog)
                    Dim answer = If(pending.Count > 0, pending.Dequeue(), Nothing)
                    If TypeOf answer Is Func(Of DialogResult) Then answer = CType(answer, Func(Of DialogResult))()
                    Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        texts.Add(CStr(text.GetValue(dialog)))
                        dialog.DialogResult = If(answer Is Nothing, DialogResult.OK, CType(answer, DialogResult))
                    ElseIf TypeOf answer Is String Then
                        Dim chooser = dialog.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                        If TypeOf chooser Is FileDialog Then
                            CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(chooser), ComboBox).Text = CStr(answer)
                            dialog.AcceptButton.PerformClick()
                        Else
                            CType(chooser, FolderBrowserDialog).SelectedPath = CStr(answer)
                            dialog.DialogResult = DialogResult.OK
                        End If
                    Else
                        dialog.DialogResult = DialogResult.Cancel
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function
End Module
