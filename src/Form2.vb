' Lists the files in the taisou\data folder under Form1.myHolderPath, and lets the user open one
' in Form1, import a text file into that folder, or export a listed file elsewhere by copying it.
' Each row shows the file name, and its second column holds the full path that opening and
' exporting read back through SubItems(1). State is shared through Form1: openFilename is set
' before s_Fileopen is called with it, and dataSaveFlug is then cleared. After an import the list
' is rebuilt from the folder.
Imports System.IO

Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ''初期化
        ListView1.Items.Clear()
        ListView1.Columns.Add("ファイル名", 160)
        ' The path column is kept narrow, but the handlers below rely on it being the second
        ' column, at SubItems(1).
        ListView1.Columns.Add("パス付ファイル名", 30)

        Dim iCnt As Integer = 0


        ' GetFiles returns full paths, and Dir(r) yields only the name part. iCnt is the index of
        ' the row just added, so each path is attached to its own row.
        For Each r As String In System.IO.Directory.GetFiles(Form1.myHolderPath & "\taisou\data")

            '表示
            ListView1.Items.Add(Dir(r))
            ListView1.Items(iCnt).SubItems.Add(r)
            iCnt += 1
        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim i As Integer
        Dim myList As String = ""

        ' The selected indices are joined with commas, and an empty string means no row is
        ' selected.
        For i = 0 To ListView1.SelectedItems.Count - 1
            If myList <> "" Then
                myList = myList & ","
            End If

            myList = myList & ListView1.SelectedIndices(i).ToString
        Next i
        If myList = "" Then
            MessageBox.Show("ファイルを選択してからボタンを押してください")
        Else

            ' myList holds exactly one index here, because the list allows only one selected row
            ' and Short.Parse reads a single number.
            Form1.openFilename = ListView1.Items(Short.Parse(myList)).SubItems(1).Text
            ' openFilename must be set before this call, because the same value is passed in.
            Form1.s_Fileopen(Form1.openFilename)
            Form1.dataSaveFlug = False
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Me.OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        Me.OpenFileDialog1.Filter =
            "テキストファイル(*.txt)|*.txt"

        ' With a single selection, SafeFileName is one name without its folder, and it becomes the
        ' destination name inside the data folder.
        Me.OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        'ダイアログを表示する
        Dim dr As DialogResult = Me.OpenFileDialog1.ShowDialog()
        'OKボタンがクリックされたとき、選択されたファイル名を表示する
        Dim importFile As Boolean
        Dim SSplit() As String
        Dim Filename As String
        Dim head As String = ""
        If dr = System.Windows.Forms.DialogResult.OK Then
            Filename = OpenFileDialog1.FileName
            Dim sr As StreamReader = Nothing
            ' Only the first line is read, decoded as Shift_JIS, to check the header.
            sr = New StreamReader(Filename, System.Text.Encoding.GetEncoding("shift_jis"))

            SSplit = If(sr.ReadLine, "").Split(New Char() {"#"c})
            ' The header line is split on "#", and its third field must be "ktaisou". An empty file
            ' or a first line with fewer than two "#" has no third field, and is refused too.
            If SSplit.Length > 2 Then head = SSplit(2)
            '終了処理
            If sr IsNot Nothing Then
                sr.Close()
                sr.Dispose()
            End If
            ' For example, "a#b#ktaisou" splits into three fields and is accepted, while
            ' "a#ktaisou" gives two fields, so head stays empty.
            If head <> "ktaisou" Then
                MessageBox.Show("ファイルが適合してません。ファイルを再確認してください。")
                Exit Sub
            End If


            '存在してるか確認する
            importFile = System.IO.File.Exists(Form1.myHolderPath & "\taisou\data\" & OpenFileDialog1.SafeFileName)


            If importFile = True Then
                dr = MessageBox.Show("同じファイル名があります。ファイルが書き換えられますがよろしいですか？", "注意", System.Windows.Forms.MessageBoxButtons.OKCancel)
                ' Cancelling returns before the copy and before the list is refreshed.
                If dr = System.Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If

            End If

            ' The final True lets the copy replace the same-named file that the user has just
            ' confirmed.
            My.Computer.FileSystem.CopyFile(
            OpenFileDialog1.FileName,
            Form1.myHolderPath & "\taisou\data\" & OpenFileDialog1.SafeFileName, True)

            MessageBox.Show("ファイルをインポート(コピー）しました。" & vbCrLf & Form1.myHolderPath & "\taisou\data\" & OpenFileDialog1.SafeFileName)
        End If

        ''初期化
        ListView1.Items.Clear()

        ' This rebuild also runs when the file dialog is cancelled. Columns are not added again,
        ' since Load already created them.
        Dim iCnt As Integer = 0

        For Each r As String In System.IO.Directory.GetFiles(Form1.myHolderPath & "\taisou\data")

            '表示
            ListView1.Items.Add(Dir(r))
            ListView1.Items(iCnt).SubItems.Add(r)
            iCnt += 1

        Next


    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim i As Integer
        Dim myList As String = ""

        For i = 0 To ListView1.SelectedItems.Count - 1
            If myList <> "" Then
                myList = myList & ","
            End If

            myList = myList & ListView1.SelectedIndices(i).ToString
        Next i
        If myList = "" Then
            MessageBox.Show("リスト表のファイルを選択してからボタンを押してください")
        Else

            Try
                Dim dr As DialogResult
                SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                SaveFileDialog1.Filter =
                    "テキストファイル(*.txt)|*.txt"
                ' The suggested save name is the displayed file name, while the copy source is the
                ' full path in the second column.
                SaveFileDialog1.FileName = ListView1.Items(Short.Parse(myList)).SubItems(0).Text
                'ダイアログを表示する
                dr = SaveFileDialog1.ShowDialog()
                If dr = System.Windows.Forms.DialogResult.OK Then
                    My.Computer.FileSystem.CopyFile(
        ListView1.Items(Short.Parse(myList)).SubItems(1).Text,
        SaveFileDialog1.FileName, True)
                    'ファイルの書き込み
                    MessageBox.Show("ファイルをエクスポートしました。" & vbCrLf & SaveFileDialog1.FileName())
                End If
            Catch ex As Exception
                ' Any exception from the dialog or the copy is shown as its own message followed
                ' by the fixed text.
                MessageBox.Show(ex.Message & "ファイルが適合してません。ファイルを確認ください。")
            End Try

        End If
    End Sub
End Class
