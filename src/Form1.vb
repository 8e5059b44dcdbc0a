Imports System.IO

Public Class Form1

    Public myHolderPath As String = Application.StartupPath
    Public openFilename As String = ""
    Public dataSaveFlug As Boolean
    '体操データ (項目, 行) 項目：0種類 1名称 2説明 3時間 4設定
    Public sinDatas(,) As String
    '選択行 (未選択は"")
    Public ReadOnly Property Gyoselected As String
        Get
            ' Only the first selected index is used, and it comes back as a string. Nothing
            ' selected gives "", which callers test for before they parse the row number.
            If ListView1.SelectedIndices.Count = 0 Then Return ""
            Return ListView1.SelectedIndices(0).ToString
        End Get
    End Property

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''初期化
        ListView1.Columns.Add("種類", 70)
        ' The five columns follow the field order of a data row, so s_Fileopen can add each split
        ' row as a ListViewItem as it is.
        ListView1.Columns.Add("名称", 100)
        ListView1.Columns.Add("説明", 160)
        ListView1.Columns.Add("時間", 50)
        ListView1.Columns.Add("設定", 150)

        '音声一覧
        s_Koechange()
        '音量
        TrackBar1.Value = My.Settings.oNryo
        AxWindowsMediaPlayer1.settings.volume = My.Settings.oNryo

    End Sub

    '体操ファイル読込 (1行目は見出し、2行目から 種類#名称#説明#時間#設定)
    Public Sub s_Fileopen(ByVal filename As String)

        Dim lines() As String = File.ReadAllLines(filename, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim SSplit() As String
        ReDim sinDatas(4, lines.Length - 2)
        ListView1.Items.Clear()

        For i As Integer = 1 To lines.Length - 1
            SSplit = lines(i).Split(New Char() {"#"c})
            For j As Integer = 0 To 4
                ' Each row needs at least five fields. Fields after the fifth are shown in the
                ' list but not stored.
                sinDatas(j, i - 1) = SSplit(j)
            Next
            '表示
            ListView1.Items.Add(New ListViewItem(SSplit))
        Next

    End Sub

    '開く
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form2.Show()
    End Sub

    '再生 (選択行から、未選択は最初の行から)
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        AxWindowsMediaPlayer1.URL = myHolderPath & "\taisou\bgm.wav"
        If Gyoselected = "" Then
            s_Saisei(0)
        Else
            s_Saisei(Integer.Parse(Gyoselected))
        End If
    End Sub

    '停止
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Setting this flag is what ends the reading; the music is stopped separately.
        stopFlug = True
        AxWindowsMediaPlayer1.Ctlcontrols.stop()
    End Sub

    '試聴 (選択行だけを発声し、発声時間を時間に入れる)
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        If Gyoselected = "" Then
            MessageBox.Show("行を選択してからボタンを押してください")
            Exit Sub
        End If

        Dim Gyo As Integer = Integer.Parse(Gyoselected)
        ' A count row passes three integers. In the tests, "1/3/0" speaks one to three at rate 0.
        Dim SetteiData() As String = sinDatas(4, Gyo).Split("/"c)
        Select Case sinDatas(0, Gyo)
            Case "10回数"
                s_HatuseiKai(CInt(SetteiData(0)), CInt(SetteiData(1)), CInt(SetteiData(2)))
            Case "20言葉"
                ' A phrase row may leave out its rate. "パタカラ" splits into one element, Val("") is
                ' 0, and so it is spoken at rate 0.
                s_sakusei20(SetteiData(0), 1, CInt(Val(If(SetteiData.Length > 1, SetteiData(1), ""))))
            Case "30無音"
                ' Silence has nothing to preview, so the time column is left unchanged.
                Exit Sub
            Case Else
                s_sakusei50(sinDatas(4, Gyo))
        End Select

        ' The measured time goes into both the array and the visible cell, which keeps the two in
        ' step.
        sinDatas(3, Gyo) = myTime.ToString
        ListView1.Items(Gyo).SubItems(3).Text = myTime.ToString

    End Sub

    '音量
    Private Sub TrackBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.ValueChanged
        ' Saving the value to My.Settings lets Form1_Load restore it next time.
        My.Settings.oNryo = TrackBar1.Value
        AxWindowsMediaPlayer1.settings.volume = TrackBar1.Value
    End Sub
End Class
