' Reads a script aloud with the installed speech synthesizer while a Windows Media Player control
' keeps background media playing. s_Koechange fills ComboBox2 with the installed voices, and every
' speaking routine selects its voice by that combo's text, so a voice name must be there before
' they run. s_Saisei walks the rows of Form1.sinDatas, highlights the matching ListView item, and
' for each row either counts aloud, speaks text or stays silent. Between utterances it calls
' DoEvents so a stop button can set the shared stopFlug. The smaller routines speak one item and
' leave the elapsed seconds in myTime.
Imports System.Runtime.InteropServices
Imports System.Threading

Module Onsei_Module1
    '--------------------------------------------------------------------------------------------------
    '音声合成関連処理
    '用語説明：
    '   UBound：  Sub UBound (VBAヘルプより　指定された配列の次元の上限値を取得する)
    '   ListView.EnsureVisible  :指定した項目がListView 内に表示される所まで、ListViewをスクロールする。　
    '               指定した項目がグリッド線で描いたListView に表示されない場合、スクロールバーを表示。
    '--------------------------------------------------------------------------------------------------
    Public myTime As Single ' 発声時間
    Public koE As String

    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As System.Windows.Forms.Keys) As Short


    '読み上げ開始
    Public Sub s_Koechange()
        'インストール済みの音声合成エンジンおよび音声を調査
        Dim synth As New System.Speech.Synthesis.SpeechSynthesizer()
        '音声一覧を取得
        For Each vi_ As System.Speech.Synthesis.InstalledVoice In synth.GetInstalledVoices()
            ' Every installed voice is listed, but only the first ja-JP voice becomes the
            ' selection; once Text is set, later voices are only added to the list.
            Form1.ComboBox2.Items.Add(vi_.VoiceInfo.Name)
            If Form1.ComboBox2.Text = "" Then
                '日本語を発生できる音源切り替える
                If vi_.VoiceInfo.Culture.Name.Equals("ja-JP") Then
                    Form1.ComboBox2.Text = vi_.VoiceInfo.Name
                End If
            End If
        Next

        ' Empty text here means no ja-JP voice was found; only a warning is shown and the combo
        ' selection stays empty.
        If Form1.ComboBox2.Text = "" Then
            MessageBox.Show("日本語の発声できる音源がなく、本ソフトの利用はできません。日本語の合成音声を導入ください")
        End If
        synth.Dispose()
    End Sub

    Public Sub s_Saisei(ByVal startGyo As Integer)
        Try
            '音声の選定
            Form1.TextBox3.Text = ""
            ' The stopwatch times the whole run, row setup included, and its value is shown in
            ' minutes in TextBox3 after each row.
            Dim sw_ As New Stopwatch()
            sw_.Reset()
            sw_.Start()
            Dim synth As New System.Speech.Synthesis.SpeechSynthesizer()
            Dim Settei_ As String
            Dim kotoba As String

            '発声の種類
            Const PatenCode1 As String = "10回数"
            Const PatenCode2 As String = "20言葉"
            Const PatenCode3 As String = "30無音"


            synth.Volume = 100
            synth.SelectVoice(Form1.ComboBox2.Text)
            ' Spoken counts one to ten; count n is read from index n - 1.
            Dim ari() As String = New String() {
                                "イーチ",
                                "ニーイ",
                                "サーン",
                                "シーイ",
                                "ゴーウ",
                                "ローク",
                                "ナーナ",
                                "ハーチ",
                                "キューウ",
                                "ジューウ"
                                }
            '再生前処理
            Dim SaiseiBasho As Double ' Media再生場所
            Dim MediaByosu As Integer ' Media秒数
            Dim Kakunin As String
            Kakunin = Form1.AxWindowsMediaPlayer1.status
            '処理時間開始
            Dim Gyou, ari_Start, ari_End, idx As Integer
            Dim SetteiData() As String
            Dim arry() As String
            '開始処理行表示変更
            Dim GyouSuu As Integer

            ' UBound over dimension 2 gives the last row index, because sinDatas holds fields by
            ' rows: field 0 is the row code and field 4 its data. ListView items use the same row
            ' index, so the list needs at least as many items as sinDatas has rows.
            GyouSuu = UBound(Form1.sinDatas, 2)
            ' Starting at startGyo lets a run resume mid-script; stopFlug is checked before each
            ' row and, for count rows, after each count.
            For Gyou = startGyo To GyouSuu
                'Formの停止ボタン押された又は中止ボタン押された
                If stopFlug = True Then Exit For
                '１行位置は一番上
                Form1.ListView1.EnsureVisible(Gyou)
                '前行背景色戻す
                If Gyou > 0 Then
                    Form1.ListView1.Items(Gyou - 1).BackColor = Color.White
                End If

                Form1.ListView1.Items(Gyou).BackColor = Color.LimeGreen
                ' When Gyoselected is not empty it is parsed as a row index and kept light blue,
                ' which overrides the green progress colour if it is the current row.
                If Form1.Gyoselected <> "" Then
                    Form1.ListView1.Items(Integer.Parse(Form1.Gyoselected)).BackColor = Color.LightSkyBlue
                End If
                '読取        
                Kakunin = Form1.AxWindowsMediaPlayer1.status
                ' Status is compared as text, and a stopped player is restarted so background
                ' media keeps running during speech.
                If Kakunin = "停止" Then
                    Form1.AxWindowsMediaPlayer1.Ctlcontrols.play()
                End If
                '最初の発生でない
                If Kakunin <> "" Then
                    '行の再生時間と現在の再生時間

                    MediaByosu = Form1.AxWindowsMediaPlayer1.currentMedia.duration
                    SaiseiBasho = Form1.AxWindowsMediaPlayer1.Ctlcontrols.currentPosition
                    ' 再生場所が行の再生時間を越えないようにする
                    If MediaByosu < (SaiseiBasho + 2) Then
                        Form1.AxWindowsMediaPlayer1.Ctlcontrols.stop()
                        Form1.AxWindowsMediaPlayer1.Ctlcontrols.play()
                    End If
                End If

                Select Case Form1.sinDatas(0, Gyou)
                    Case PatenCode1
                        '音声生成
                        Settei_ = Form1.sinDatas(4, Gyou)
                        ' Field 4 holds start/end/rate. For "3/5/2" the rate is 2 and indexes 2 to
                        ' 4, the third to fifth counts, are spoken. Fewer than three fields, or a
                        ' count outside 1 to 10, throws and ends the run through the Catch.
                        SetteiData = Settei_.Split("/"c)
                        '設定速度
                        synth.Rate = CInt(SetteiData(2))
                        ari_Start = CInt(SetteiData(0)) - 1
                        ari_End = CInt(SetteiData(1)) - 1
                        For idx = ari_Start To ari_End
                            ' Speak blocks until the utterance ends, and the DoEvents after it
                            ' lets clicks, stop included, be handled between counts.
                            synth.Speak(ari(idx)) 'ゲーム数読み上げ
                            Kakunin = Form1.AxWindowsMediaPlayer1.status
                            If Kakunin = "停止" Then
                                Form1.AxWindowsMediaPlayer1.Ctlcontrols.play()
                            End If
                            My.Application.DoEvents()
                            '停止ボタン押された
                            If stopFlug = True Then Exit For
                        Next
                    Case PatenCode2
                        kotoba = Form1.sinDatas(4, Gyou)

                        arry = kotoba.Split("/"c)
                        ' Field 4 holds text/rate. With no slash or a non-numeric rate, Val yields
                        ' 0, the default rate. Text is cut at its first slash.
                        synth.Rate = CInt(Val(If(arry.Length > 1, arry(1), "")))
                        synth.Speak(arry(0))
                        My.Application.DoEvents()
                    Case PatenCode3
                        My.Application.DoEvents()
                        ' Field 4 gives seconds of silence, so "1.5" sleeps 1500 ms. The sleep
                        ' blocks the UI thread, so a stop click is only seen after it ends.
                        Thread.Sleep(CInt(Val(Form1.sinDatas(4, Gyou)) * 1000))
                        My.Application.DoEvents()
                    Case Else
                        ' Any other code speaks field 4 as plain text at the shared rate Speed_N.
                        synth.Rate = Speed_N
                        synth.Speak(Form1.sinDatas(4, Gyou))
                        My.Application.DoEvents()
                End Select
                ' Elapsed minutes with two decimals: 90000 ms shows 1.50.
                Form1.TextBox3.Text = Format(sw_.ElapsedMilliseconds / 1000 / 60, "f2") & "分"
            Next Gyou
            '処理時間終了
            synth.Dispose()
            ' The flag is cleared after the loop, whether the rows ran out or a stop ended it, so
            ' the next run does not exit at once.
            stopFlug = False

            sw_.Stop()
            Form1.TextBox3.Text = Format(sw_.ElapsedMilliseconds / 1000 / 60, "f2") & "分"

        Catch ex As Exception
            ' Any exception ends the run and shows its message with this note.
            MessageBox.Show(ex.Message & vbCrLf & "重要：ダウンロードしたファイル削除や他に移動しないでくたさい。")

        End Try
    End Sub
    ''' <summary>
    ''' Speaks the counts Kaisi to siyuryo (1 to 10) at rate Sokudo. It stores the elapsed seconds
    ''' with one decimal in myTime: 2345 ms gives 2.3.
    ''' </summary>
    Public Sub s_HatuseiKai(ByVal Kaisi As Integer, ByVal siyuryo As Integer, ByVal Sokudo As Integer)

        Dim sw_ As New Stopwatch()
        sw_.Reset()
        sw_.Start()
        Dim synth As New System.Speech.Synthesis.SpeechSynthesizer()
        synth.Rate = Sokudo
        synth.Volume = 100
        synth.SelectVoice(Form1.ComboBox2.Text)
        Dim ari() As String = New String() {
                                "イーチ",
                                "ニーイ",
                                "サーン",
                                "シーイ",
                                "ゴーウ",
                                "ローク",
                                "ナーナ",
                                "ハーチ",
                                "キューウ",
                                "ジューウ"
                                }

        Dim ari_ As Integer
        Dim ari_Start As Integer
        Dim ari_End As Integer

        ' Kaisi and siyuryo are 1-based counts. If Kaisi is larger than siyuryo nothing is spoken.
        ' A count outside 1 to 10 throws to the caller, since this routine has no handler.
        ari_Start = Kaisi - 1
        ari_End = siyuryo - 1

        For ari_ = ari_Start To ari_End
            synth.Speak(ari(ari_))
            My.Application.DoEvents()
        Next ari_

        synth.Dispose()

        sw_.Stop()
        ' myTime is a Single, so the formatted text is converted back to a number.
        myTime = Format(sw_.ElapsedMilliseconds / 1000, "f1")
    End Sub
    '言葉
    Public Sub s_sakusei20(ByVal kotoba As String, ByVal kosuu As Integer, ByVal Sokudo As Integer)

        ' The timed span covers creating the synthesizer and selecting the voice as well as
        ' speaking, and myTime receives it in seconds with one decimal.
        Dim sw_ As New Stopwatch()
        sw_.Reset()
        sw_.Start()
        Dim synth As New System.Speech.Synthesis.SpeechSynthesizer()
        'スピード設定
        synth.Rate = Sokudo
        synth.Volume = 100
        synth.SelectVoice(Form1.ComboBox2.Text)
        synth.Speak(kotoba)
        My.Application.DoEvents()
        synth.Dispose()

        sw_.Stop()
        myTime = Format(sw_.ElapsedMilliseconds / 1000, "f1")

    End Sub
    '20特別スピード
    Public Sub s_sakusei50(ByVal kotoba As String)

        Dim sw_ As New Stopwatch()
        sw_.Reset()
        sw_.Start()
        Dim synth As New System.Speech.Synthesis.SpeechSynthesizer()
        'スピード設定
        synth.Rate = -1
        synth.Volume = 100
        synth.SelectVoice(Form1.ComboBox2.Text)
        synth.Speak(kotoba)
        My.Application.DoEvents()
        synth.Dispose()

        sw_.Stop()
        myTime = Format(sw_.ElapsedMilliseconds / 1000, "f1")

    End Sub

    ' 以上
    '##################################################################################################
    '##################################################################################################

    '停止フラグ
    Public stopFlug As Boolean = False

    ''' <summary>
    ''' Rate used by s_Saisei for rows with an unrecognised code; -2 is slower than the normal 0.
    ''' </summary>
    Public Speed_N As Short = -2

End Module
