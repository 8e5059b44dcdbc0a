Imports System.IO
Imports MyProject = Koukutaisou.My.MyProject

' Drives Form1 and Form2 through their own controls, as a user would, with the stand-ins of stubs/.
' What the speech stand-in prints is what was said. Needs an X display, espeak-ng and MONO_IOMAP=all.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder. It serves as Form1's program folder and is
    ''' deleted in Dispose.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "koukutaisou-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly output As New StringWriter()
    Private ReadOnly stdout As TextWriter = Console.Out
    ''' <summary>
    ''' Every timer a test starts is kept here so that Dispose can dispose it, and no pending tick
    ''' reaches a later test.
    ''' </summary>
    Private ReadOnly timers As New List(Of Timer)

    Public Sub New()
        ' Form2 lists taisou/data, and Button2 plays taisou\bgm.wav under myHolderPath, whose WAV
        ' header the player reads. Both must exist before any button is pressed.
        Directory.CreateDirectory(folder & "/taisou/data")
        File.Copy(AppDomain.CurrentDomain.BaseDirectory & "/taisou/bgm.wav", folder & "/taisou/bgm.wav")
        ' From here on, everything printed goes to output, including each spoken line, and Spoken
        ' reads it from there.
        Console.SetOut(output)
        MyProject.Forms.Form1.myHolderPath = folder
        MyProject.Forms.Form1.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timers.ForEach(Sub(t) t.Dispose())
        ' Setting the My.Forms instances to Nothing disposes them, so each test starts with new
        ' forms.
        MyProject.Forms.Form2 = Nothing
        MyProject.Forms.Form1 = Nothing
        Console.SetOut(stdout)
        Directory.Delete(folder, True)
    End Sub

    ' Writes an exercise file (Shift-JIS, with the ktaisou header) and returns its path.
    Private Function WriteTaisou(ByVal fileName As String, ByVal ParamArray rows() As String) As String
        Dim filePath As String = folder & "/" & fileName
        ' The header is the line the import accepts. s_Fileopen skips it, so only the rows become
        ' data.
        File.WriteAllLines(filePath, {"口腔体操#1#ktaisou"}.Concat(rows), System.Text.Encoding.GetEncoding("shift_jis"))
        Return filePath
    End Function

    ' 開く on Form1, then the listed file and 開く on Form2.
    Private Sub Open(ByVal fileName As String, ByVal ParamArray rows() As String)
        ' The file is written in the test folder and then moved into taisou/data, where Form2
        ' lists it.
        File.Move(WriteTaisou(fileName, rows), folder & "/taisou/data/" & fileName)
        MyProject.Forms.Form1.Button1.PerformClick()
        For Each item As ListViewItem In MyProject.Forms.Form2.ListView1.Items
            item.Selected = (item.Text = fileName)
        Next
        MyProject.Forms.Form2.Button1.PerformClick()
    End Sub

    ' Answers the dialogs that a job opens, one a tick, as a user would: types the text, if any, into
    ' the box that has the focus and presses the default button. Returns the kinds of dialog answered.
    Private Function Answer(ByVal ParamArray texts() As String) As List(Of String)
        Dim seen As New List(Of String)
        ' A click that opens a modal dialog does not return until the dialog closes. The answers
        ' therefore come from a Windows Forms timer, whose ticks run in the dialog's message loop,
        ' and the timer must be started before that click.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                ' If the last form is not modal, no dialog is open yet. Once every text has been
                ' used, the handler does nothing more.
                If Not dialog.Modal OrElse seen.Count = texts.Length Then Return
                ' An empty text means the dialog is only confirmed, as with a message box.
                If texts(seen.Count) <> "" Then dialog.ActiveControl.Text = texts(seen.Count)
                seen.Add(dialog.GetType().Name)
                dialog.AcceptButton.PerformClick()
            End Sub
        timers.Add(timer)
        timer.Start()
        ' The ticks fill this list, so it is complete only after the click that opened the dialogs
        ' has returned.
        Return seen
    End Function

    Private Function Spoken() As String()
        ' Each "Speak: " line is cut to start at "rate=", which drops the voice name. For example,
        ' "Speak: voice=Japanese rate=0 volume=100 text=ルル" becomes "rate=0 volume=100 text=ルル".
        Return output.ToString().Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).
            Where(Function(l) l.StartsWith("Speak: ")).Select(Function(l) l.Substring(l.IndexOf(" rate=") + 1)).ToArray()
    End Function

    <Fact>
    Public Sub Start_lists_the_voices_and_picks_the_Japanese_one()
        ' The voice list is filled while Form1 loads, before any button is pressed.
        Assert.Contains("Japanese", MyProject.Forms.Form1.ComboBox2.Items.Cast(Of String)())
        Assert.True(MyProject.Forms.Form1.ComboBox2.Items.Count > 1)
        Assert.Equal("Japanese", MyProject.Forms.Form1.ComboBox2.Text)
    End Sub

    <Fact>
    Public Sub Open_loads_the_selected_file_into_Form1()
        Open("a.txt", "10回数#数える#説明#0#1/3/0", "20言葉#パタカラ#説明#0#パタカラ/0")
        With MyProject.Forms.Form1
            Assert.EndsWith("a.txt", .openFilename)
            ' Two data rows under the header give a second dimension of 0 to 1.
            Assert.Equal(1, UBound(.sinDatas, 2))
            Assert.Equal("パタカラ/0", .sinDatas(4, 1))
            Assert.Equal(2, .ListView1.Items.Count)
            Assert.Equal("20言葉", .ListView1.Items(1).Text)
        End With
        ' A second file clicked in the list leaves only that one selected. The row selected in the first
        ' file is not kept.
        MyProject.Forms.Form1.ListView1.Items(1).Selected = True
        File.Move(WriteTaisou("b.txt", "50特別#あいさつ#説明#0#おはよう"), folder & "/taisou/data/b.txt")
        MyProject.Forms.Form1.Button1.PerformClick()
        ' Selecting a.txt and then b.txt stands for two clicks in the list, the second one on
        ' b.txt.
        For Each item As ListViewItem In MyProject.Forms.Form2.ListView1.Items.Cast(Of ListViewItem)().OrderBy(Function(i) i.Text)
            item.Selected = True
        Next
        MyProject.Forms.Form2.Button1.PerformClick()
        Assert.EndsWith("b.txt", MyProject.Forms.Form1.openFilename)
        ' s_Fileopen clears the list, so no row stays selected after the new file loads.
        Assert.Equal("", MyProject.Forms.Form1.Gyoselected)
    End Sub

    <Fact>
    Public Sub Import_copies_a_ktaisou_file_into_the_list()
        Dim source As String = WriteTaisou("in.txt", "10回数#数える#説明#0#1/3/0")
        MyProject.Forms.Form1.Button1.PerformClick()
        ' The path is typed into the file dialog, and then the message box that follows is
        ' confirmed.
        Dim seen As List(Of String) = Answer(source, "")
        MyProject.Forms.Form2.Button3.PerformClick()
        Assert.Equal({"DialogForm", "MessageBoxForm"}, seen)
        ' Comparing bytes shows that the copy is unchanged, Shift-JIS text included.
        Assert.Equal(File.ReadAllBytes(source), File.ReadAllBytes(folder & "/taisou/data/in.txt"))
        Assert.Equal("in.txt", MyProject.Forms.Form2.ListView1.Items(0).Text)
    End Sub

    <Fact>
    Public Sub Export_copies_the_selected_file()
        Open("a.txt", "10回数#数える#説明#0#1/3/0")
        MyProject.Forms.Form1.Button1.PerformClick()
        MyProject.Forms.Form2.ListView1.Items(0).Selected = True
        Dim seen As List(Of String) = Answer(folder & "/out.txt", "")
        MyProject.Forms.Form2.Button4.PerformClick()
        Assert.Equal({"DialogForm", "MessageBoxForm"}, seen)
        Assert.Equal(File.ReadAllBytes(folder & "/taisou/data/a.txt"), File.ReadAllBytes(folder & "/out.txt"))
    End Sub

    ' Counts are 1-based at the row's rate, a phrase's empty or missing rate is 0, silence is in
    ' seconds and any other row is spoken whole at Speed_N.
    <Fact>
    Public Sub Play_reads_each_row_by_its_type()
        ' "2/4/3" gives three lines, ニーイ, サーン and シーイ, at rate 3. The 50特別 row is spoken whole at
        ' rate -2.
        Open("a.txt", "10回数#数える#説明#0#2/4/3", "20言葉#パタカラ#説明#0#パタカラ/", "20言葉#ルル#説明#0#ルル", "30無音#休み#説明#0#0.5", "50特別#あいさつ#説明#0#おはよう")
        Dim clock As Stopwatch = Stopwatch.StartNew()
        MyProject.Forms.Form1.Button2.PerformClick()
        Assert.Equal({"rate=3 volume=100 text=ニーイ", "rate=3 volume=100 text=サーン", "rate=3 volume=100 text=シーイ",
                      "rate=0 volume=100 text=パタカラ", "rate=0 volume=100 text=ルル", "rate=-2 volume=100 text=おはよう"}, Spoken())
        ' The 0.5-second silence row sets the lower bound for the whole reading.
        Assert.True(clock.ElapsedMilliseconds >= 500)
        ' The total time is shown in minutes with two decimals, such as 0.25分.
        Assert.Matches("^\d+\.\d\d分$", MyProject.Forms.Form1.TextBox3.Text)
        Assert.Contains("AxWindowsMediaPlayer: play", output.ToString())
    End Sub

    <Fact>
    Public Sub Stop_ends_the_reading_and_the_music_and_the_next_reading_runs_whole()
        Open("a.txt", "10回数#数える#説明#0#1/10/0", "50特別#あいさつ#説明#0#おはよう")
        ' The timer stops itself on its first tick, so Stop is clicked only once, during the
        ' reading started below.
        Dim timer As New Timer With {.Interval = 1}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   MyProject.Forms.Form1.Button3.PerformClick()
                               End Sub
        timers.Add(timer)
        timer.Start()
        MyProject.Forms.Form1.Button2.PerformClick()
        ' The count row speaks ten numbers and the greeting makes eleven. One to nine lines show
        ' that the reading ended early.
        Assert.InRange(Spoken().Length, 1, 9)
        Assert.Equal("停止", MyProject.Forms.Form1.AxWindowsMediaPlayer1.status)
        output.GetStringBuilder().Clear()
        MyProject.Forms.Form1.Button2.PerformClick()
        ' All eleven lines on the second run show that the first run's stop does not carry over.
        Assert.Equal(11, Spoken().Length)
    End Sub

    <Fact>
    Public Sub Preview_speaks_the_selected_row_and_writes_its_time()
        ' The time field starts at 99 so that the checks below can see it replaced.
        Open("a.txt", "10回数#数える#説明#99#1/3/0", "20言葉#パタカラ#説明#0#パタカラ")
        MyProject.Forms.Form1.ListView1.Items(0).Selected = True
        MyProject.Forms.Form1.Button4.PerformClick()
        Assert.Equal({"rate=0 volume=100 text=イーチ", "rate=0 volume=100 text=ニーイ", "rate=0 volume=100 text=サーン"}, Spoken())
        Assert.Equal(myTime.ToString(), MyProject.Forms.Form1.sinDatas(3, 0))
        Assert.Equal(myTime.ToString(), MyProject.Forms.Form1.ListView1.Items(0).SubItems(3).Text)
        ' A phrase without its rate is spoken at rate 0.
        MyProject.Forms.Form1.ListView1.Items(1).Selected = True
        MyProject.Forms.Form1.Button4.PerformClick()
        Assert.Equal("rate=0 volume=100 text=パタカラ", Spoken().Last())
    End Sub

    <Fact>
    Public Sub Volume_reaches_the_setting_and_the_player()
        ' Setting Value raises ValueChanged, just as dragging the slider would.
        MyProject.Forms.Form1.TrackBar1.Value = 37
        Assert.Equal(37, Koukutaisou.My.MySettings.Default.oNryo)
        Assert.Equal(37, MyProject.Forms.Form1.AxWindowsMediaPlayer1.settings.volume)
    End Sub

    <Fact>
    Public Sub Open_Export_and_Preview_ask_for_a_selection_first()
        Open("a.txt", "10回数#数える#説明#0#1/3/0")
        ' openFilename is cleared so the check below shows that no file was opened without a
        ' selection.
        MyProject.Forms.Form1.openFilename = ""
        MyProject.Forms.Form1.Button1.PerformClick()
        Dim seen As List(Of String) = Answer("")
        MyProject.Forms.Form2.Button1.PerformClick()
        Assert.Equal({"MessageBoxForm"}, seen)
        Assert.Equal("", MyProject.Forms.Form1.openFilename)
        seen = Answer("")
        MyProject.Forms.Form2.Button4.PerformClick()
        Assert.Equal({"MessageBoxForm"}, seen)
        seen = Answer("")
        MyProject.Forms.Form1.Button4.PerformClick()
        Assert.Equal({"MessageBoxForm"}, seen)
        Assert.Empty(Spoken())
    End Sub

    <Fact>
    Public Sub Import_refuses_a_file_whose_header_is_not_ktaisou()
        Dim source As String = folder & "/in.txt"
        ' The header has the right first fields, but "other" where ktaisou should be.
        File.WriteAllText(source, "口腔体操#1#other" & vbCrLf)
        MyProject.Forms.Form1.Button1.PerformClick()
        Dim seen As List(Of String) = Answer(source, "")
        MyProject.Forms.Form2.Button3.PerformClick()
        Assert.Equal({"DialogForm", "MessageBoxForm"}, seen)
        Assert.False(File.Exists(folder & "/taisou/data/in.txt"))
        ' A first line with no "#" is refused the same way.
        File.WriteAllText(source, "口腔体操" & vbCrLf)
        seen = Answer(source, "")
        MyProject.Forms.Form2.Button3.PerformClick()
        Assert.Equal({"DialogForm", "MessageBoxForm"}, seen)
        Assert.False(File.Exists(folder & "/taisou/data/in.txt"))
    End Sub

    <Fact>
    Public Sub Play_shows_its_message_and_ends_when_a_row_cannot_be_read()
        ' "a/b/c" cannot be read as numbers. The message box is answered, and the greeting in the
        ' next row is never spoken either.
        Open("a.txt", "10回数#数える#説明#0#a/b/c", "50特別#あいさつ#説明#0#おはよう")
        Dim seen As List(Of String) = Answer("")
        MyProject.Forms.Form1.Button2.PerformClick()
        Assert.Equal({"MessageBoxForm"}, seen)
        Assert.Empty(Spoken())
    End Sub
End Class
