' Hosts two tabs in one window: a plain-text editor with file open and save, find and replace,
' font sizing and paged printing, and a day-by-day diary with a clickable month calendar, a note
' and an optional picture for each day. Diary entries live in a dictionary keyed by the date,
' written as a four-digit year followed by a two-digit month and day. The dictionary is loaded
' from diary.txt in My Documents at startup, and SaveDiary writes it back whole. currentYear,
' currentMonth and currentDay are the shared cursor: navigation handlers first call QuitDiary to
' store the entry under the old date, then change the cursor, then call UpdateCalendar and
' PickupFromTable. A countdown timer in the status bar runs off Timer1 ticks, and the editor's
' dirty flag and window title change together through TextChanged, the file methods and the
' closing handler.
Option Explicit On 
Imports System.IO
Imports System.Text
Imports System.Drawing.Printing

Namespace myProject
Public Class Form1
    ''' <summary>
    ''' True while a countdown is running. Timer1_Tick updates the remaining-time display and the
    ''' progress bar only when it is set, and clears it when the time is up.
    ''' </summary>
    Dim timerIsOn As Boolean = False
    ''' <summary>
    ''' Countdown length in whole minutes, as returned by the timer dialog. It is the denominator of
    ''' the progress-bar percentage.
    ''' </summary>
    Dim spanTime As Integer
    ''' <summary>
    ''' endTime is startTime plus spanTime minutes, and each tick measures the remaining seconds
    ''' against it.
    ''' </summary>
    Dim startTime, endTime As DateTime

    ''' <summary>
    ''' Filter shared by the editor's open and save dialogs. OpenFileDialog1 is also used for
    ''' images, so FileOpen sets this filter again each time it runs.
    ''' </summary>
    Dim fileFilter As String = _
        "テキスト文書|*.txt|HTML文書|*.html;*.htm|すべてのファイル|*.*"

    ''' <summary>
    ''' Full path of the editor's file, or the newFileName text while the document has never been
    ''' saved. FileSave and FileSaveAs compare against that text to decide whether to ask for a
    ''' name, and PrintPage prints this value as the page header.
    ''' </summary>
    Dim currentFileName As String
    ''' <summary>
    ''' Window title of the editor tab. The diary tab overwrites Me.Text, so TabEditorSelected
    ''' restores the title from here.
    ''' </summary>
    Dim currentTitle As String
    Dim title As String = "myProject"
    Dim newFileName As String = "新規文書"

    ''' <summary>
    ''' Set on the first edit by TextBox1_TextChanged and cleared after a successful new, open or
    ''' save. New, open and closing all ask for confirmation while it is set.
    ''' </summary>
    Dim textIsDirty As Boolean
    Dim headerFont As New Font("MS UI Gothic", 8)
    ''' <summary>
    ''' One-based page counter for the print footer. BeginPrint resets it and PrintPage raises it
    ''' whenever more pages follow.
    ''' </summary>
    Dim currentPageNumber As Integer

    ''' <summary>
    ''' Search text shared by the find dialog, EditFindNext, EditFindPrev and EditReplace. It is
    ''' Public, so other forms can read and set it.
    ''' </summary>
    Public StrFind As String = ""
    Dim strReplace As String = ""

    ''' <summary>
    ''' Index into lblDays of the cell that carries the underline for currentDay, so the underline
    ''' can be moved without searching the cells.
    ''' </summary>
    Dim curPosCalendar As Integer
    Dim currentYear, currentMonth, currentDay As Integer
    ''' <summary>
    ''' Only indices 0 to 41 are filled: six rows of seven weekday columns, starting on Sunday.
    ''' </summary>
    Dim lblDays(42) As Label
    Dim lblYearMonth As Label

    ''' <summary>
    ''' Diary store. Form1_Load creates it if it is absent, ReadFromCSV loads it and SaveDiary
    ''' rewrites it entirely.
    ''' </summary>
    Dim diaryPath As String = Environment.GetFolderPath( _
        Environment.SpecialFolder.MyDocuments) + "\diary.txt"
    ''' <summary>
    ''' Maps the date key to the rest of the diary line, which holds the picture path, picture
    ''' width, picture height and note, separated by commas.
    ''' </summary>
    Dim hashTable As New System.Collections.Specialized.StringDictionary()

    ''' <summary>
    ''' Used both as the filter of the image open dialog and, in pnlPicFrame_DragDrop, as text
    ''' searched for the dropped file's extension.
    ''' </summary>
    Dim imgFileFilter As String = "jpg,bmp,gif,png|*.jpg;*.jpeg;*.bmp;*.gif;*.png"


    ''' <summary>
    ''' Order matters here. The day labels must exist before UpdateCalendar runs, diary.txt must
    ''' exist before ReadFromCSV opens it for reading, and the table must be loaded before
    ''' PickupFromTable looks up today's entry.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フォームの初期設定
        Me.Width = 464
        Me.Height = 452
        Me.MinimumSize = New System.Drawing.Size(464, 452)
        ToolStripProgressBar1.Visible = False
        TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 10)
        mnuOptionFontNormal.Checked = True

        'テキスト関連の初期化
        Me.textIsDirty = False
        ' The title and currentTitle are set before TabDiarySelected replaces Me.Text, so a later
        ' switch to the editor tab shows the document name.
        Me.Text = Me.title + " : " + newFileName
        Me.currentFileName = newFileName
        Me.currentTitle = Me.Text

        'フォントサイズのコンボボックスの初期化
        ToolStripComboBox1.SelectedIndex = 1

        'カレンダー配置
        AddCalendarControls()

        '現在の年月と日付をセット
        currentYear = Date.Now.Year
        currentMonth = Date.Now.Month
        currentDay = Date.Now.Day

        UpdateCalendar()
        ' The form starts in diary mode: the diary menus are shown and the editor's toolbar items
        ' are disabled.
        TabDiarySelected()

        'diary.txt の存在確認・新規作成
        Try
            ' OpenOrCreate makes an empty diary.txt on first run and leaves an existing file
            ' untouched. The stream is closed at once because only the file's existence is needed.
            Dim fs As New FileStream(diaryPath, FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("ファイルが作成できません", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' If the file cannot be created, the form closes, and Exit Sub keeps the rest of the
            ' load from touching the missing file.
            Me.Close()
            Exit Sub
        End Try

        'diary.txt の読み込みとハッシュ表作成
        ReadFromCSV()

        '本日の記録を表示
        PickupFromTable()

        'コンテキストメニュー設定
        mnuScReadGraphic.Enabled = True
        mnuScViewImage.Enabled = False
        mnuScImageCopy.Enabled = False
        mnuScImageClear.Enabled = False

    End Sub

    ''' <summary>
    ''' Runs on every Timer1 tick. The first status label always shows the current time; the rest of
    ''' the display is updated only while timerIsOn is set.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim elapsedTime As New DateTime
        Dim remainingTime As Integer

        'タイマ時刻のステータス表示
        elapsedTime = Date.Now
        ToolStripStatusLabel1.Text = elapsedTime.ToString()

        'タイマ残り時間の表示
        If timerIsOn Then

            ' CInt rounds the fractional seconds to the nearest integer, with ties going to even.
            ' A negative value means endTime has passed.
            remainingTime = CInt(endTime.Subtract(elapsedTime).TotalSeconds)

            If remainingTime >= 0 Then
                If remainingTime >= 0 Then
                    If remainingTime < 60 Then
                        ' Under a minute the count is shown in seconds; otherwise it is shown in
                        ' minutes rounded by CInt. Both 90 seconds (1.5) and 150 seconds (2.5,
                        ' rounded to even) show as 2 minutes.
                        ToolStripStatusLabel2.Text = "残り" + CStr(remainingTime) + "秒"
                    Else
                        ToolStripStatusLabel2.Text = _
                            "残り" + CStr(CInt(remainingTime / 60)) + "分"
                    End If
                    ' Percentage of the time still left. With spanTime 5 (300 seconds) and 150
                    ' seconds remaining, 150/300*100 gives 50. The bar starts near 100 and falls
                    ' toward 0.
                    ToolStripProgressBar1.Value _
                        = CInt((remainingTime / (spanTime * 60) * 100))
                End If
            Else
                ' Once endTime has passed, the display is cleared and the flag dropped before the
                ' message box appears, so later ticks skip this block while the box is open.
                ToolStripStatusLabel2.Text = ""
                ToolStripProgressBar1.Visible = False
                timerIsOn = False
                MessageBox.Show("時間です。", "タイマ", MessageBoxButtons.OK)
            End If

        End If

    End Sub


    '設定ダイアログを表示して時刻の設定とタイマのスタート
    Private Sub TimerStart()

        'タイマ設定ダイアログからOKボタンで戻ってきた場合
        'startTimeとendTimeをセット
        TimerSet.TimerIsOn = timerIsOn
        ' The dialog receives the running state first. On OK, a positive minute count starts a new
        ' countdown from now, while zero or less stops any running one. Cancel leaves everything
        ' unchanged.
        If TimerSet.ShowDialog() = DialogResult.OK Then
            spanTime = TimerSet.SpanTime
            If spanTime > 0 Then
                timerIsOn = True
                startTime = Date.Now
                endTime = startTime.AddMinutes(spanTime)
                ToolStripProgressBar1.Visible = True
            Else
                timerIsOn = False
                ToolStripProgressBar1.Visible = False
            End If
        End If

    End Sub


    'ステータスバーの"タイマ設定"クリックで呼ばれる
    Private Sub タイマ設定ToolStripMenuItem_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles タイマ設定ToolStripMenuItem.Click

        TimerStart()

    End Sub


    'メニュークリックで呼ばれた「終了」
    Private Sub mnuFileExit_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFileExit.Click

        Me.Close()

    End Sub


    '"ツール"-"タイマー設定"クリックで呼ばれた
    Private Sub mnuToolTimer_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuToolTimer.Click

        TimerStart()

    End Sub


    'メニューの"元に戻す"がクリックされたときに呼ばれる
    Private Sub mnuEditUndo_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuEditUndo.Click

        EditUndo()

    End Sub


    'メニューの"切り取り"がクリックされたときに呼ばれる
    Private Sub mnuEditCut_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditCut.Click

        EditCut()

    End Sub


    'メニューの"コピー"がクリックされたときに呼ばれる
    Private Sub mnuEditCopy_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditCopy.Click

        EditCopy()

    End Sub


    'メニューの"貼り付け"がクリックされたときに呼ばれる
    Private Sub mnuEditPaste_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditPaste.Click

        EditPaste()

    End Sub


    'メニューの"すべて選択"がクリックされたときに呼ばれる
    Private Sub mnuEditSelectAll_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditSelectAll.Click

        EditSelectAll()

    End Sub


    '"編集"メニューが選択されたときに呼ばれる
    '各メニューの使用可否を設定する
    Private Sub mnuEdit_MouseDown( _
        ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles mnuEdit.MouseDown

        ' Runs when the Edit menu is pressed, before its items are shown. Undo, copy and cut, and
        ' paste are enabled only when the editor box can undo, has a selection, and the clipboard
        ' holds text, respectively.
        If TextBox1.CanUndo Then
            mnuEditUndo.Enabled = True
        Else
            mnuEditUndo.Enabled = False
        End If

        If TextBox1.SelectionLength > 0 Then
            mnuEditCopy.Enabled = True
            mnuEditCut.Enabled = True
        Else
            mnuEditCopy.Enabled = False
            mnuEditCut.Enabled = False
        End If

        If My.Computer.Clipboard.ContainsText() Then
            mnuEditPaste.Enabled = True
        Else
            mnuEditPaste.Enabled = False
        End If

    End Sub


    '"オプション"-"文字の大きさ"-"標準"がクリックされたときに呼ばれる
    Private Sub mnuOptionFontNormal_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuOptionFontNormal.Click

        OptionFontNormal()

    End Sub

    '"オプション"-"文字の大きさ"-"大"がクリックされたときに呼ばれる
    Private Sub mnuOptionFontBig_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuOptionFontBig.Click

        OptionFontBig()

    End Sub


    '"オプション"-"文字の大きさ"-"小"がクリックされたときに呼ばれる
    Private Sub mnuOptionFontSmall_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuOptionFontSmall.Click

        OptionFontSmall()

    End Sub

    'メニューまたはアイコンクリックで呼ばれた「新規」
    Private Sub mnuFileNew_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFileNew.Click

        FileNew()

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「開く」
    Private Sub mnuFileOpen_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFileOpen.Click

        FileOpen()

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「上書き保存」
    Private Sub mnuFileSave_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFileSave.Click

        FileSave()

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「名前を付けて保存」
    Private Sub mnuFileSaveAs_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFileSaveAs.Click

        FileSaveAs()

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「ページ設定」
    Private Sub mnuFilePageSetup_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFilePageSetup.Click

        PrintPageSetup()

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「印刷プレビュー」
    Private Sub mnuFilePreview_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFilePreview.Click

        PrintPreview()

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「印刷」
    Private Sub mnuFilePrint_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles mnuFilePrint.Click

        PrintPrint()

    End Sub


    'メニューの"検索"がクリックされたときに呼ばれる
    Private Sub mnuEditFind_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditFind.Click

        EditFind()

    End Sub


    'メニューの"置換"がクリックされたときに呼ばれる
    Private Sub mnuEditReplace_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuEditReplace.Click

        EditReplace()

    End Sub


    '"バージョン情報"がクリックされたときに呼ばれる
    Private Sub mnuHelpAbout_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuHelpAbout.Click

        About.ShowDialog()

    End Sub


    '日誌タブでの"バージョン情報"がクリックされたときに呼ばれる
    Private Sub mnu2HelpAbout_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnu2HelpAbout.Click

        About.ShowDialog()

    End Sub

    'メニューまたはアイコンクリックで呼ばれた「元に戻す」
    Private Sub EditUndo()

        ' The active tab's control Name decides which box is the target. These strings must match
        ' the tab names set in the designer, otherwise nothing happens. Cut, copy, paste and
        ' select all use the same dispatch.
        Select Case TabControl1.SelectedTab.Name
            Case "TabDiary"
                TextBox2.Undo()
            Case "TabEditor"
                TextBox1.Undo()
        End Select

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「切り取り」
    Private Sub EditCut()

        Select Case TabControl1.SelectedTab.Name
            Case "TabDiary"
                ' Cut and copy do nothing on an empty selection, so the clipboard keeps its
                ' previous content.
                If Not TextBox2.SelectedText = "" Then
                    TextBox2.Cut()
                End If
            Case "TabEditor"
                If Not TextBox1.SelectedText = "" Then
                    TextBox1.Cut()
                End If
        End Select

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「コピー」
    Private Sub EditCopy()

        Select Case TabControl1.SelectedTab.Name
            Case "TabDiary"
                If Not TextBox2.SelectedText = "" Then
                    TextBox2.Copy()
                End If
            Case "TabEditor"
                If Not TextBox1.SelectedText = "" Then
                    TextBox1.Copy()
                End If
        End Select

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「貼り付け」
    Private Sub EditPaste()

        Select Case TabControl1.SelectedTab.Name
            Case "TabDiary"
                ' Pasting happens only when the clipboard holds text, so image or file data on the
                ' clipboard is ignored.
                If Clipboard.ContainsText() Then
                    TextBox2.Paste()
                End If
            Case "TabEditor"
                If Clipboard.ContainsText() Then
                    TextBox1.Paste()
                End If
        End Select

    End Sub


    'メニューまたはアイコンクリックで呼ばれた「すべて選択」
    Private Sub EditSelectAll()

        Select Case TabControl1.SelectedTab.Name
            Case "TabDiary"
                TextBox2.SelectAll()
            Case "TabEditor"
                TextBox1.SelectAll()
        End Select

    End Sub


    '文字の大きさを標準にする
    Private Sub OptionFontNormal()

        ' Each size method sets the editor font and keeps the three menu check marks and the
        ' toolbar combo text in step. The combo's handler calls back into these same methods.
        TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 10)
        mnuOptionFontNormal.Checked = True
        mnuOptionFontBig.Checked = False
        mnuOptionFontSmall.Checked = False
        ToolStripComboBox1.Text = "10"

    End Sub


    '文字の大きさを大きくする
    Private Sub OptionFontBig()

        TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 12)
        mnuOptionFontNormal.Checked = False
        mnuOptionFontBig.Checked = True
        mnuOptionFontSmall.Checked = False
        ToolStripComboBox1.Text = "12"

    End Sub


    '文字の大きさを小さくする
    Private Sub OptionFontSmall()

        TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 8)
        mnuOptionFontNormal.Checked = False
        mnuOptionFontBig.Checked = False
        mnuOptionFontSmall.Checked = True
        ToolStripComboBox1.Text = "8"

    End Sub


    'ファイルの新規作成
    Private Sub FileNew()

        Dim result As System.Windows.Forms.DialogResult

        ' 未保存のデータが残っているかどうか判断する
        If textIsDirty = True Then
            '確認のメッセージを表示
            result = MessageBox.Show("編集中の文書を保存せずに閉じますか?", "ノート", _
                MessageBoxButtons.YesNo)
            ' Any answer other than Yes keeps the current document.
            If result <> DialogResult.Yes Then
                Exit Sub
            End If
        End If
        ' Clearing can fire TextChanged, which would set the dirty flag and add "*". Resetting the
        ' flag and the title afterwards undoes that.
        TextBox1.Clear()
        textIsDirty = False
        Me.Text = title + " : " + newFileName
        ' Returning to the newFileName text makes the next save ask for a file name.
        currentFileName = newFileName

    End Sub


    'ファイルオープン
    Private Sub FileOpen()

        Dim result As System.Windows.Forms.DialogResult

        ' データが残ってる場合は保存するか確認
        If textIsDirty = True Then
            result = MessageBox.Show("編集中の文書を保存せずに閉じますか?", "ノート", _
                       MessageBoxButtons.YesNo)
            If result <> DialogResult.Yes Then
                Exit Sub
            End If
        End If

        OpenFileDialog1.Filter = fileFilter
        ' The designer's default file name is cleared so the dialog opens with an empty name box.
        If OpenFileDialog1.FileName = "OpenFileDialog1" Then
            OpenFileDialog1.FileName = ""
        End If
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Files are read as Shift-JIS, the same encoding that FileSave and FileSaveAs write.
            Using sr As System.IO.StreamReader = New System.IO.StreamReader( _
                OpenFileDialog1.FileName, System.Text.Encoding.GetEncoding("shift-jis"))
                TextBox1.Text = sr.ReadToEnd()
                ' Assigning Text above fires TextChanged, so the flag and the title are reset
                ' after it.
                textIsDirty = False
                currentFileName = OpenFileDialog1.FileName
                Me.Text = title + " : " + My.Computer.FileSystem.GetFileInfo( _
                          currentFileName).Name
            End Using
        End If

    End Sub


    'ファイルの上書き保存
    Private Sub FileSave()

        ' currentFileNameが新規作成時のファイル名の場合は"名前を付けて保存"の処理を行う
        If currentFileName = newFileName Then
            ' A document that was never saved goes through the save-as path instead.
            FileSaveAs()
            Exit Sub
        End If

        ' The False argument overwrites the whole file rather than appending.
        Using sw As StreamWriter = New StreamWriter( _
             currentFileName, False, System.Text.Encoding.GetEncoding("shift-jis"))
            sw.Write(TextBox1.Text)
            textIsDirty = False
            Me.Text = Me.title + " : " + My.Computer.FileSystem.GetFileInfo(Me.currentFileName).Name
        End Using

    End Sub


    '名前を付けて保存
    Private Sub FileSaveAs()

        Dim untitledFlag As Boolean
        Dim result As System.Windows.Forms.DialogResult

        untitledFlag = False

        ' currentFileNameが新規作成時のファイル名の場合は日時からファイル名を作る
        If currentFileName = newFileName Then
            ' The backslash makes "m" a literal, so the suggested name is "m" followed by yyMMdd,
            ' a hyphen, HHmmss and ".txt".
            currentFileName = Date.Now.ToString("\m" & "yyMMdd-HHmmss") + ".txt"
            untitledFlag = True
        End If

        SaveFileDialog1.FileName = currentFileName
        ' Overwriting is confirmed by the message box below instead of the dialog's own prompt.
        SaveFileDialog1.OverwritePrompt = False
        SaveFileDialog1.Filter = fileFilter

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            If System.IO.File.Exists(SaveFileDialog1.FileName) Then
                result = MessageBox.Show("同じ名前のファイルがあります。上書きしますか?", "ファイルの新規作成", _
                    MessageBoxButtons.YesNo)
                If result <> DialogResult.Yes Then
                    ' Declining the overwrite, or cancelling the dialog, restores the newFileName
                    ' text when the name was only a suggestion, so FileSave keeps routing here. A
                    ' real file name stays as it was.
                    If untitledFlag Then
                        currentFileName = newFileName
                    End If
                    Exit Sub
                End If
            End If
            Using sw As StreamWriter = New StreamWriter( _
                           SaveFileDialog1.FileName, False, _
                           System.Text.Encoding.GetEncoding("shift-jis"))
                sw.Write(TextBox1.Text)
                textIsDirty = False
                ' currentFileName takes the chosen path only inside the write block, after the
                ' text has been written.
                currentFileName = SaveFileDialog1.FileName
                Me.Text = Me.title + " : " + _
                    My.Computer.FileSystem.GetFileInfo(Me.currentFileName).Name
            End Using
        Else
            If untitledFlag Then
                currentFileName = newFileName
            End If
        End If

    End Sub


    ' テキストが変更されたかを判定する
    ' 初回の変更時にタイトルの末尾に"*"（アスタリスク）をつける
    Private Sub TextBox1_TextChanged( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles TextBox1.TextChanged

        ' Only the first change after a clean state appends "*", so the title carries a single
        ' asterisk however many edits follow.
        If textIsDirty = False Then
            textIsDirty = True
            Me.Text = Me.Text + "*"
        End If

    End Sub


    'フォームを閉じる前の処理
    Private Sub Form1_FormClosing( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles MyBase.FormClosing

        ' Two checks run here. Unsaved editor text asks for confirmation before closing, and a
        ' diary entry still in edit mode is saved through QuitDiary whether or not the close goes
        ' ahead.
        Dim result As System.Windows.Forms.DialogResult

        '未保存のデータが残っている場合は確認する
        If textIsDirty = True Then
            result = MessageBox.Show("編集中の作業を保存せずに閉じますか?", "ノート", _
                MessageBoxButtons.YesNo)
            If result <> DialogResult.Yes Then
                ' Setting Cancel keeps the form open; the diary check below still runs either way.
                e.Cancel = True
            End If
        End If

        ' 日誌が編集中の場合は上書き保存する
        If TextBox2.ReadOnly = False Then QuitDiary()

    End Sub


    'ページ設定ダイアログを開く
    Private Sub PrintPageSetup()

        Try
            ' The page settings are stored on PrintDocument1, which preview and print share, so
            ' margins chosen here affect both.
            PageSetupDialog1.Document = PrintDocument1
            PageSetupDialog1.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    '印刷プレビューを開く
    Private Sub PrintPreview()

        Try
            PrintPreviewDialog1.Document = PrintDocument1
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    '印刷ダイアログを開き印刷する
    Private Sub PrintPrint()

        Try
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = DialogResult.OK Then
                ' Print raises BeginPrint and then PrintPage once for each page.
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    '印刷を開始する前に呼ばれる
    Private Sub PrintDocument1_BeginPrint( _
        ByVal sender As System.Object, _
        ByVal e As System.Drawing.Printing.PrintEventArgs _
        ) Handles PrintDocument1.BeginPrint

        ' Reset at the start of each print or preview run, because the same PrintDocument is
        ' reused.
        currentPageNumber = 1

    End Sub


    '印刷または印刷プレビュー時にページごとに呼ばれる
    Private Sub PrintDocument1_PrintPage( _
        ByVal sender As Object, _
        ByVal e As System.Drawing.Printing.PrintPageEventArgs _
        ) Handles PrintDocument1.PrintPage

        ' Static, so it survives between the PrintPage calls of one run. It is the offset in
        ' TextBox1.Text where the next page begins.
        Static currentChar As Integer
        Dim stringToPrint As String
        Dim stringSize As SizeF
        Dim charFitted, linesFilled As Integer
        Dim linesPerPage As Single

        Dim textBounds As RectangleF

        Dim format As StringFormat

        Dim lineStart, lineEnd As PointF

        Dim linesize As Single

        'ヘッダーを印刷_テキスト
        Dim Head As String
        Head = currentFileName
        ' The header is the file path, or the new-document name, drawn at the top-left margin.
        e.Graphics.DrawString(Head, headerFont, Brushes.Black, _
         e.MarginBounds.Left, e.MarginBounds.Top)

        'ヘッダー下の線を印刷
        Dim HeadSize As SizeF
        HeadSize = e.Graphics.MeasureString(Head, headerFont)
        ' The rule under the header sits one header-text height below the top margin.
        lineStart = New PointF(e.MarginBounds.Left, _
        e.MarginBounds.Top + HeadSize.Height)
        lineEnd = New PointF(e.MarginBounds.Right, _
        e.MarginBounds.Top + HeadSize.Height)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), _
        lineStart, lineEnd)


        'フッター印刷
        Dim Foot As String
        Dim FootSize As SizeF
        Dim FootPosY As Single
        'フッター印刷_テキスト作成
        Foot = "PAGE: " + currentPageNumber.ToString
        FootSize = e.Graphics.MeasureString(Foot, headerFont)
        ' The footer text is placed so its bottom touches the bottom margin, and its rule is drawn
        ' along the text's top edge.
        FootPosY = e.MarginBounds.Bottom - FootSize.Height

        'フッター印刷_テキスト
        e.Graphics.DrawString(Foot, headerFont, Brushes.Black, _
            e.MarginBounds.Left, FootPosY)
        'フッター印刷_線
        lineStart = New PointF(e.MarginBounds.Left, FootPosY)
        lineEnd = New PointF(e.MarginBounds.Right, FootPosY)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), _
        lineStart, lineEnd)

        ' Only the unprinted remainder of the text is laid out on this page.
        stringToPrint = Me.TextBox1.Text.Substring(currentChar)

        ' 本文の印刷エリアの高さを計算
        linesize = TextBox1.Font.GetHeight(e.Graphics)
        ' Despite its name, this is a height. It is the margin height minus the header and footer
        ' heights and one text line of gap below the header and another above the footer. For
        ' example, with a margin height of 900, header and footer 12 each and a line of 15, the
        ' result is 900-12-15-12-15 = 846.
        linesPerPage = e.MarginBounds.Height - HeadSize.Height - linesize - FootSize.Height - linesize

        ' 印刷する長方形エリア textBounds をプリンタのマージン位置から算出
        textBounds = New RectangleF( _
            e.MarginBounds.Left, (e.MarginBounds.Top + HeadSize.Height + linesize), _
            e.MarginBounds.Width, linesPerPage)

        ' 行の端点で文字列を切断する
        format = New StringFormat(StringFormatFlags.LineLimit)

        ' このページに収まる文字列を印刷
        e.Graphics.DrawString(stringToPrint, TextBox1.Font, Brushes.Black, _
            textBounds, format)

        ' レイアウト計算に使う印刷エリアのサイズを指定
        ' （2ページ目以降の印刷のために指定が必要）
        stringSize = New SizeF(e.MarginBounds.Width, linesPerPage)

        ' stringToPrint のレイアウト計算を行う
        e.Graphics.MeasureString( _
            stringToPrint, TextBox1.Font, stringSize, _
            format, charFitted, linesFilled)

        ' Static Dim currentChar の値を更新し印刷済みの文字数を確認できるようにする
        currentChar += charFitted

        ' すべて印刷されていないことをプリント マネージャに通知するためのフラグを設定
        ' （本処理を実行している限り、すべて印刷されていなくとも既印刷ページからの
        '   再印刷はされない）
        If currentChar < Me.TextBox1.Text.Length Then
            ' MeasureString uses the same width, height and LineLimit format as DrawString, so
            ' charFitted matches what was drawn and the offset lands on the first unprinted
            ' character. For example, 5000 characters with 1800 fitting on page one gives an
            ' offset of 1800, more pages, and a footer number of 2 on the next page.
            e.HasMorePages = True
            currentPageNumber += 1
        Else
            e.HasMorePages = False
            ' Resetting the static offset once everything is printed lets the next preview or
            ' print start from the beginning.
            currentChar = 0
        End If

    End Sub


    'メニューの"検索"がクリックされたときに呼ばれる
    Private Sub EditFind()

        ' A non-modal dialog owned by this form, so it stays above the form while the user keeps
        ' editing. It opens with the last search text.
        Dim findDialog As New FindDialog
        findDialog.Owner = Me
        findDialog.StrFind = StrFind
        findDialog.Show()
        ' While the dialog is open, neither the menu entry nor the toolbar button can open another
        ' one.
        mnuEditFind.Enabled = False
        tbEditFind.Enabled = False

    End Sub


    ' 検索文字列（StrFind）を、選択位置から前に向かって検索する
    Friend Sub EditFindNext()

        Dim startPos As Integer
        Dim wrapPos As Integer

        ' IndexOf searches toward the end of the text, starting from the selection start.
        startPos = TextBox1.SelectionStart

        ' When the current selection is already a match, the search starts one character later so
        ' the same match is not found again. For example, in "abcabc" with "bc" selected at 1, the
        ' search starts at 2 and selects the match at 4.
        If TextBox1.SelectedText = StrFind Then
            startPos = startPos + 1
        End If

        wrapPos = TextBox1.Text.IndexOf(StrFind, startPos)

        ' When nothing is found, a message is shown and the selection stays as it was; the search
        ' does not wrap to the top.
        If (wrapPos > -1) Then
            TextBox1.Select(wrapPos, StrFind.Length)
            TextBox1.ScrollToCaret()
        Else
            MessageBox.Show("'" & StrFind & "'が見つかりません", "前方検索")
        End If

    End Sub


    ' 検索文字列（StrFind）を、選択位置から後方に向かって検索する
    Friend Sub EditFindPrev()

        Dim startPos As Integer
        Dim wrapPos As Integer

        startPos = TextBox1.SelectionStart

        ' A selected match moves the start back by one, so LastIndexOf, which looks for a match
        ' lying at or before the start index, skips it. For example, in "abcabc" with "bc"
        ' selected at 4, the search starts at 3 and finds 1. A selected match at 0 ends at once
        ' with the not-found message.
        If TextBox1.SelectedText = StrFind Then
            startPos = startPos - 1
            If startPos < 0 Then
                MessageBox.Show("'" & StrFind & "'が見つかりません", "後方検索")
                Exit Sub
            End If
        End If

        wrapPos = TextBox1.Text.LastIndexOf(StrFind, startPos)


        If (wrapPos > -1) Then
            TextBox1.Select(wrapPos, StrFind.Length)
            TextBox1.ScrollToCaret()
        Else
            MessageBox.Show("'" & StrFind & "'が見つかりません", "後方検索")
        End If

    End Sub


    'メニューの"置換"がクリックされたときに呼ばれる
    Private Sub EditReplace()

        Dim replaceDialog As New ReplaceDialog()
        Dim result As System.Windows.Forms.DialogResult
        Dim confirmString As String

        ' The modal dialog opens with the last find and replace strings and returns both on OK.
        ' They are kept for next time even if the replacement is then declined.
        replaceDialog.StrFind = StrFind
        replaceDialog.StrReplace = strReplace

        result = replaceDialog.ShowDialog()

        If result = DialogResult.OK Then
            StrFind = replaceDialog.StrFind
            strReplace = replaceDialog.StrReplace

            ' An empty search string ends the method here.
            If StrFind.Length = 0 Then Exit Sub

            confirmString = " ｢" + StrFind + "｣ を、すべて ｢" + strReplace + "｣ に置き換えますか?"
            result = MessageBox.Show(confirmString, "置換", _
                MessageBoxButtons.YesNo)

            If result = DialogResult.Yes Then
                ' Every occurrence is replaced at once. Setting Text fires TextChanged and marks
                ' the document dirty, and the caret then goes back to the start.
                TextBox1.Text = TextBox1.Text.Replace(StrFind, strReplace)
                TextBox1.Select(0, 0)
                TextBox1.ScrollToCaret()
            End If
        End If

    End Sub

    'ツールバーのアイテムがクリックされたときに呼ばれる
    Private Sub ToolStrip1_ItemClicked( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) _
            Handles ToolStrip1.ItemClicked

        ' Toolbar buttons are told apart by their Tag text. Every item on this strip needs a Tag
        ' for the ToString call, and tags not listed below do nothing.
        Dim buttonTag As String = e.ClickedItem.Tag.ToString

        Select Case buttonTag

            Case "FileNew"
                FileNew()
            Case "FileOpen"
                FileOpen()
            Case "FileSave"
                FileSave()
            Case "FilePrint"
                PrintPrint()
            Case "EditCut"
                EditCut()
            Case "EditCopy"
                EditCopy()
            Case "EditPaste"
                EditPaste()
            Case "EditFind"
                EditFind()

        End Select

    End Sub


    ' コンボボックスにて文字の大きさが選択された時に呼ばれる
    Private Sub ToolStripComboBox1_SelectedIndexChanged( _
        ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ToolStripComboBox1.SelectedIndexChanged

        ' Text values other than 8, 10 and 12 change nothing, and focus returns to the editor in
        ' every case.
        Select Case ToolStripComboBox1.Text
            Case "8"
                OptionFontSmall()
            Case "10"
                OptionFontNormal()
            Case "12"
                OptionFontBig()
        End Select
        TextBox1.Focus()

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    'カレンダーコントロール処理
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    Private Sub AddCalendarControls()

        'カレンダーコントロールの追加
        'X' = 20, 50, 80, 110, 140, 170, 200
        'Y' = 30 + 20n
        Dim X, Y As Integer
        ' Builds the diary tab's calendar once. The month title and the arrows take the top row,
        ' the weekday names the second row, and 42 day cells follow; every cell is 30 by 20
        ' pixels, measured from the origin (20,10).
        Dim Week() As String = {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"}
        Dim i As Integer

        Dim sX, sY As Integer   '本体の起点
        Dim dW, dH As Integer   'コントロールサイズ(幅、高さ)
        Dim yW As Integer       '年月ラベルの幅
        Dim fontY, fontYM, fontM, fontD As Font '見出しフォント、年月フォント、曜日フォント、数値フォント

        'COLOR
        Dim foreColor As Color 'ForeColor
        Dim backSat, backSun, backDay As Color  '背景色　土曜日、日曜日、平日

        '数値Font
        fontY = New Font("MS UI Gothic", 9)
        fontYM = New Font("MS UI Gothic", 12)
        fontM = New Font("Arial", 8)
        fontD = New Font("Arial", 12)

        dW = 30
        dH = 20
        sX = 20
        sY = 10
        yW = 100

        foreColor = Color.SteelBlue
        backDay = Color.Gainsboro
        backSun = Color.MistyRose
        backSat = Color.Lavender

        'ラベル設置
        '月
        lblYearMonth = New Label
        With lblYearMonth
            .Font = fontYM
            .ForeColor = foreColor
            .Width = yW
            .Height = dH
            .TextAlign = ContentAlignment.MiddleCenter
            ' The year-month label starts two cells in and is 100 pixels wide, filling the gap
            ' between the arrows at column 0 and column 6.
            .Location = New Point(sX + dW * 2, sY)
        End With
        TabDiary.Controls.Add(lblYearMonth)

        '行き来する
        Dim lblPrevMonth, lblAfterMonth As Label
        '前の月
        lblPrevMonth = New Label
        With lblPrevMonth
            .Text = "<<"
            .Font = fontY
            .ForeColor = foreColor
            .Width = dW
            .Height = dH
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New Point(sX, sY)
            .Cursor = Cursors.PanWest
        End With
        Me.TabDiary.Controls.Add(lblPrevMonth)
        AddHandler lblPrevMonth.Click, AddressOf lblPrevMonth_Click
        '次の月   
        lblAfterMonth = New Label
        With lblAfterMonth
            .Text = ">>"
            .Font = fontY
            .ForeColor = foreColor
            .Width = dW
            .Height = dH
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New Point(sX + dW * 6, sY)
            .Cursor = Cursors.PanEast
        End With
        TabDiary.Controls.Add(lblAfterMonth)
        AddHandler lblAfterMonth.Click, AddressOf lblNextMonth_Click

        '曜日見出し
        Dim lblFieldName(7) As Label
        ' The weekday headers fill the second row with Sunday in column 0, matching the DayOfWeek
        ' numbering that UpdateCalendar uses.
        For i = 0 To 6
            lblFieldName(i) = New Label
            With lblFieldName(i)
                .Text = Week(i)
                .Font = fontM
                .ForeColor = foreColor
                .Width = dW
                .Height = dH
                .TextAlign = ContentAlignment.MiddleCenter
                .Location = New Point(sX + dW * i, sY + dH)
            End With
            TabDiary.Controls.Add(lblFieldName(i))
        Next

        'カレンダー欄
        '日付数値
        For i = 0 To 41
            lblDays(i) = New Label
            With lblDays(i)
                ' Placeholder text. UpdateCalendar overwrites it with day numbers and hides the
                ' cells outside the month.
                .Text = i.ToString
                .Font = fontD
                .ForeColor = foreColor
                .Width = dW
                .Height = dH
                ' The column is i Mod 7 and the row is i \ 7, below the two header rows. For
                ' example, cell 9 lands in column 2, row 1, giving X = 30*2+20 = 80 and Y =
                ' 20*1+10+40 = 70.
                X = dW * (i Mod 7) + sX
                Y = dH * (i \ 7) + sY + dH * 2
                .Location = New Point(X, Y)
                .BackColor = backDay
                ' Columns 0 and 6 get the Sunday and Saturday backgrounds. lblDays_MouseLeave
                ' restores the same colors from the column, so both places must agree.
                If i Mod 7 = 0 Then .BackColor = backSun '日
                If i Mod 7 = 6 Then .BackColor = backSat '土
                ' Tag holds the fixed cell index, which lblDays_Click uses to track the underlined
                ' cell, while Text changes with the month.
                .Tag = i.ToString
                .Cursor = Cursors.Hand
            End With
            TabDiary.Controls.Add(lblDays(i))
            AddHandler lblDays(i).Click, AddressOf lblDays_Click
            AddHandler lblDays(i).MouseEnter, AddressOf lblDays_MouseEnter
            AddHandler lblDays(i).MouseLeave, AddressOf lblDays_MouseLeave
        Next
    End Sub

    'カレンダー更新
    Private Sub UpdateCalendar()

        'カレンダーコントロールの更新
        Dim dayOffset, LDM As Integer    'dayOffset ずれている日数
        Dim ADM As Date = Date.Today  '今日

        Dim oneDateM As Date = New Date(currentYear, currentMonth, 1)    '表示月の1日の日付
        ' DayOfWeek counts Sunday as 0, so it is also the number of blank cells before day 1.
        dayOffset = oneDateM.DayOfWeek
        'LDM’この月の日数
        LDM = Date.DaysInMonth(currentYear, currentMonth)

        'COLOR
        Dim foreColor1, foreColor2, backColor3 As Color 'foreColor1 今日の数値 foreColor2 その他の数値 backColor3 Gainsboro
        Dim dayCount, dayPointer As Integer

        foreColor1 = Color.Tomato
        foreColor2 = Color.SteelBlue
        backColor3 = Color.Gainsboro
        dayCount = 0

        '年月表示を変更
        lblYearMonth.Text = currentYear.ToString + "." + currentMonth.ToString

        For dayPointer = 0 To 41
            Dim l = lblDays(dayPointer)
            ' A cell shows a day if it is at or after the offset and fewer than LDM days have been
            ' placed. For example, a 31-day month starting on Wednesday (offset 3) fills cells 3
            ' to 33 with days 1 to 31. At cell 34 dayCount is already 31, so cells 34 to 41 are
            ' hidden.
            If dayPointer >= dayOffset And dayCount < LDM Then
                '日付を配置
                dayCount = dayPointer - dayOffset + 1
                l.Text = dayCount.ToString
                l.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                l.ForeColor = foreColor2
                ' Today's number gets the other color only when the shown year and month are the
                ' current ones.
                If dayCount = ADM.Day And currentYear = ADM.Year And currentMonth = ADM.Month Then
                    l.ForeColor = foreColor1
                    ' 当日の背景色は変えない
                End If
                ' 選択日につけていた下線をクリア
                l.BorderStyle = BorderStyle.None
                l.Visible = True
            Else
                l.Visible = False
            End If
        Next
        ' 選択されている日付(currentDay)に下線をつける
        curPosCalendar = currentDay + dayOffset - 1
        ' currentDay must be a valid day of the shown month. For example, day 10 in a month with
        ' offset 3 underlines cell 12.
        lblDays(curPosCalendar).BorderStyle = BorderStyle.FixedSingle

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    'カレンダー連携処理
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    '前の月クリックで呼ばれる
    Private Sub lblPrevMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        '日誌の編集中なら上書き保存
        QuitDiary()

        ' QuitDiary has already run, so the entry is saved under the date being left. AddMonths
        ' keeps the day when it can and otherwise uses the month's last day; for example, day 31
        ' stepping into a 30-day month gives day 30, so currentDay stays valid for UpdateCalendar.
        Dim dt As Date = New Date(currentYear, currentMonth, currentDay)
        dt = dt.AddMonths(-1)
        currentYear = dt.Year
        currentMonth = dt.Month
        currentDay = dt.Day

        UpdateCalendar()
        PickupFromTable()

    End Sub

    '翌月クリックで呼ばれる
    Private Sub lblNextMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        '日誌の編集中なら上書き保存
        QuitDiary()

        ' Same as the previous-month step but one month forward, with the same clamping of the
        ' day.
        Dim dt As Date = New Date(currentYear, currentMonth, currentDay)
        dt = dt.AddMonths(1)
        currentYear = dt.Year
        currentMonth = dt.Month
        currentDay = dt.Day

        UpdateCalendar()
        PickupFromTable()

    End Sub


    'カレンダー内の日付クリック
    Private Sub lblDays_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        '日誌の編集中なら上書き保存
        QuitDiary()

        '下線を付け替える
        currentDay = CInt(DirectCast(sender, Label).Text)
        ' Only visible cells can be clicked, and they carry day numbers, so the label text is a
        ' valid day of the shown month. QuitDiary above saved the old day before currentDay
        ' changed. The underline moves from the stored cell to the clicked one, whose Tag becomes
        ' the new position.
        lblDays(curPosCalendar).BorderStyle = BorderStyle.None
        DirectCast(sender, Label).BorderStyle = BorderStyle.FixedSingle
        curPosCalendar = CInt(DirectCast(sender, Label).Tag)

        PickupFromTable()

    End Sub

    'カレンダー内の日付にカーソルが入ったら呼ばれる
    Private Sub lblDays_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hover highlight. MouseLeave restores the column color afterwards.
        DirectCast(sender, Label).BackColor = Color.White
    End Sub

    'カレンダー内の日付のカーソルが離れたら呼ばれる
    Private Sub lblDays_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' All 42 cells, not only the one just left, get their column color back: Sunday, Saturday
        ' or weekday, chosen by Tag Mod 7.
        Dim col1, col2, col3 As Color
        col1 = Color.Gainsboro
        col2 = Color.MistyRose
        col3 = Color.Lavender
        Dim i As Integer

        For i = 0 To 41
            Dim lbl As Label = lblDays(i)
            Select Case CInt(lbl.Tag) Mod 7
                Case 0
                    lbl.BackColor = col2
                Case 6
                    lbl.BackColor = col3
                Case Else
                    lbl.BackColor = col1
            End Select
        Next

    End Sub


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    'タブ連携処理
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    'タブ'日誌'選択時に呼ばれる
    Private Sub TabDiarySelected()

        ' Diary mode shows the second menu strip and disables the editor-only toolbar items and
        ' the font combo. EditDiary later re-enables copy, cut and paste while a note is being
        ' edited.
        MenuStrip1.Visible = False
        MenuStrip2.Visible = True
        tbFileNew.Enabled = False
        tbFileOpen.Enabled = False
        tbFileSave.Enabled = False
        tbFilePrint.Enabled = False
        tbEditCopy.Enabled = False
        tbEditCut.Enabled = False
        tbEditPaste.Enabled = False
        tbEditFind.Enabled = False
        ToolStripComboBox1.Enabled = False
        Me.Text = Me.title + " : 日誌"

    End Sub

    'タブ'ノート'選択時に呼ばれる
    Private Sub TabEditorSelected()

        ' Editor mode restores the menus, the toolbar items and the saved editor title.
        MenuStrip1.Visible = True
        MenuStrip2.Visible = False
        tbFileNew.Enabled = True
        tbFileOpen.Enabled = True
        tbFileSave.Enabled = True
        tbFilePrint.Enabled = True
        tbEditCopy.Enabled = True
        tbEditCut.Enabled = True
        tbEditPaste.Enabled = True
        tbEditFind.Enabled = True
        ToolStripComboBox1.Enabled = True
        Me.Text = Me.currentTitle
        TextBox1.Focus()

    End Sub


    ' タブ切り替え時に呼ばれる
    Private Sub TabControl1_SelectedIndexChanged( _
        ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TabControl1.SelectedIndexChanged

        Dim tabName As String

        tabName = TabControl1.SelectedTab.Name

        ' The cases are the tabs' control Names, the same strings the edit dispatch uses.
        Select Case tabName
            Case "TabDiary"
                TabDiarySelected()
            Case "TabEditor"
                TabEditorSelected()
        End Select

    End Sub

    'TabEditor のフォーカスが切れる瞬間に呼ばれる
    Private Sub TabEditor_Leave( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles TabEditor.Leave

        ' Captures the title, including any "*", as the editor tab loses focus, for
        ' TabEditorSelected to restore later.
        currentTitle = Me.Text

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    'diaryファイル制御処理
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub ReadFromCSV()
        'diary.txtを読み込んで、hashTableを作成する
        Dim fileName, lineString As String
        Dim lineStrArray() As String = Nothing
        Dim delimit As String = ","
        Dim splitDelimit As Char() = delimit.ToCharArray()

        fileName = diaryPath

        ' diary.txt is read as Shift-JIS, the encoding SaveDiary writes.
        Using sr As New System.IO.StreamReader(fileName, System.Text.Encoding.GetEncoding("shift-jis"))
            ' The loop body runs before Peek is checked, so an empty file yields one Nothing line,
            ' which is skipped, and then the loop ends.
            Do
                lineString = sr.ReadLine()
                ' A line needs the date and the three commas before the note; shorter lines are skipped.
                If lineString IsNot Nothing AndAlso lineString.Split(splitDelimit).Length >= 5 Then
                    ' The line is split in two at the first comma: the date key and the rest,
                    ' whose later commas, including any in the note, stay intact. A repeated date
                    ' overwrites the earlier line.
                    lineStrArray = lineString.Split(splitDelimit, 2)
                    hashTable(lineStrArray(0)) = lineStrArray(1)
                End If
            Loop While sr.Peek() <> -1
        End Using

    End Sub

    Private Sub PickupFromTable()
        'currentYear, currentMonth, currentDayを元にテキストボックスとピクチャボックスを更新

        Dim theDay, delimit As String
        Dim sDiary() As String = Nothing
        Dim splitDelimit As Char()

        ' The key is a four-digit year followed by a two-digit month and day; for example, month 3
        ' and day 5 end the key in "0305". SaveDiary builds the same key.
        theDay = currentYear.ToString("0000") + currentMonth.ToString("00") + currentDay.ToString("00")
        delimit = ","
        splitDelimit = delimit.ToCharArray()

        ' The note and the picture are cleared first, so a date without an entry shows empty.
        TextBox2.Clear()
        ClearPicture()

        If hashTable.ContainsKey(theDay) Then
            'テキストボックスに表示
            sDiary = hashTable(theDay).Split(splitDelimit, 4)
            ' The split limit of 4 yields the path, width, height and note, so commas inside the
            ' note survive. Tabs stored in place of line breaks become line breaks again. The
            ' stored width and height are not used, because ShowPicture measures the image again.
            TextBox2.Text = sDiary(3).Replace(vbTab, vbCrLf)
            ' The path label is also what SaveDiary and ViewPicture read.
            lblGraphicPath.Text = sDiary(0)
            If sDiary(0).Length > 0 Then
                'ピクチャボックスに表示
                ShowPicture(sDiary(0))
            End If
        End If

    End Sub

    Private Sub SaveDiary()
        '日誌を上書き保存する

        Dim keyString, valueString As String

        ' Same key format as in PickupFromTable.
        keyString = currentYear.ToString("0000") + currentMonth.ToString("00") + currentDay.ToString("00")

        ' A day with no text and no picture is removed rather than stored as an empty entry.
        If TextBox2.Text.Length = 0 And PictureBox1.Image Is Nothing Then
            Try
                hashTable.Remove(keyString)
            Finally
            End Try
        Else

            ' When there is a path, the picture box's current scaled size is stored with it;
            ' without one, three commas keep the field count. For example, a note "hi" with no
            ' picture becomes ",,,hi" and is written as the key followed by ",,,,hi", five fields,
            ' which ReadFromCSV requires.
            If lblGraphicPath.Text.Length > 0 Then
                valueString = lblGraphicPath.Text + _
                    "," + PictureBox1.Width.ToString + _
                    "," + PictureBox1.Height.ToString + "," 'グラフィックパス、幅、高さ
            Else
                valueString = ",,,"                      'グラフィックパス、幅、高さ
            End If
            ' Every form of line break turns into a tab, so each entry stays on one line of the
            ' file.
            valueString = valueString + TextBox2.Text.Replace(vbCrLf, vbTab).Replace(vbCr, vbTab).Replace(vbLf, vbTab)
            hashTable(keyString) = valueString
        End If

        ' The whole file is rewritten from the dictionary on every save, in the dictionary's
        ' enumeration order rather than by date.
        Using sw As New StreamWriter(diaryPath, False, _
            System.Text.Encoding.GetEncoding("shift-jis"))

            For Each de As System.Collections.DictionaryEntry In hashTable
                sw.WriteLine(de.Key & "," & de.Value)
            Next
        End Using

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    'タブ'日誌’のテキストボックス制御
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub EditDiary()
        ' TextBox2.ReadOnly is the diary's edit-mode flag. Other handlers test it to decide
        ' whether QuitDiary must run.
        btnDiary.Text = "日誌の保存"
        TextBox2.ReadOnly = False
        TextBox2.Focus()
        TextBox2.Select(0, 0)
        mnu2Edit.Enabled = True
        tbEditCopy.Enabled = True
        tbEditCut.Enabled = True
        tbEditPaste.Enabled = True
    End Sub

    Private Sub QuitDiary()
        ' Saves every time, even when nothing changed, then leaves edit mode. Callers that change
        ' the date call this first.
        SaveDiary()
        btnDiary.Text = "日誌の入力"
        TextBox2.ReadOnly = True
        btnDiary.Focus()
        mnu2Edit.Enabled = False
        tbEditCopy.Enabled = False
        tbEditCut.Enabled = False
        tbEditPaste.Enabled = False
    End Sub

    Private Sub btnDiary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiary.Click
        ' The same button toggles between entering edit mode and saving.
        If TextBox2.ReadOnly = True Then
            EditDiary()
        Else
            QuitDiary()
        End If
    End Sub

    Private Sub TextBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Click
        ' Clicking the read-only note enters edit mode directly.
        If TextBox2.ReadOnly = True Then EditDiary()
    End Sub

    Private Sub btnPrevDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevDay.Click
        '一つ前の日にジャンプ
        QuitDiary()

        ' Works like the month steps but moves by one day. AddDays crosses month and year
        ' boundaries, and UpdateCalendar then shows the new month.
        Dim dt As Date = New Date(currentYear, currentMonth, currentDay)
        dt = dt.AddDays(-1)
        currentYear = dt.Year
        currentMonth = dt.Month
        currentDay = dt.Day

        UpdateCalendar()
        PickupFromTable()
    End Sub


    Private Sub btnNextDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDay.Click
        '一つ後の日にジャンプ
        QuitDiary()

        ' Same as the previous-day step but one day forward.
        Dim dt As Date = New Date(currentYear, currentMonth, currentDay)
        dt = dt.AddDays(1)
        currentYear = dt.Year
        currentMonth = dt.Month
        currentDay = dt.Day

        UpdateCalendar()
        PickupFromTable()
    End Sub


    ''' <summary>
    ''' Leaving the diary tab ends editing and saves the entry.
    ''' </summary>
    Private Sub TabDiary_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabDiary.Leave
        '日誌の編集を終了
        If TextBox2.ReadOnly = False Then QuitDiary()
    End Sub


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    'タブ'日誌'のメニュー制御
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    'ファイルメニューの選択時、日誌の編集を終了する
    Private Sub mnu2File_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnu2File.MouseDown
        ' Opening the diary's File or Help menu ends editing first, so actions such as exit start
        ' from a saved entry.
        If TextBox2.ReadOnly = False Then QuitDiary()
    End Sub


    'ヘルプメニューの選択時、日誌の編集を終了する
    Private Sub mnu2Help_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnu2Help.MouseDown
        If TextBox2.ReadOnly = False Then QuitDiary()
    End Sub


    ''' <summary>
    ''' The diary menu's edit items go through the same tab-based dispatch as the editor's menu.
    ''' </summary>
    Private Sub mnu2EditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2EditUndo.Click
        EditUndo()
    End Sub


    Private Sub mnu2EditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2EditCut.Click
        EditCut()
    End Sub


    Private Sub mnu2EditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2EditCopy.Click
        EditCopy()
    End Sub


    Private Sub mnu2EditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2EditPaste.Click
        EditPaste()
    End Sub


    Private Sub mnu2EditSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2EditSelectAll.Click
        EditSelectAll()
    End Sub


    '"編集"メニューが選択されたときに呼ばれる
    '各メニューの使用可否を設定する
    Private Sub mnu2Edit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnu2Edit.MouseDown
        ' Same enabling rules as mnuEdit_MouseDown, checked against the diary box instead.
        If TextBox2.CanUndo Then
            mnu2EditUndo.Enabled = True
        Else
            mnu2EditUndo.Enabled = False
        End If

        If TextBox2.SelectionLength > 0 Then
            mnu2EditCopy.Enabled = True
            mnu2EditCut.Enabled = True
        Else
            mnu2EditCopy.Enabled = False
            mnu2EditCut.Enabled = False
        End If

        If My.Computer.Clipboard.ContainsText() Then
            mnu2EditPaste.Enabled = True
        Else
            mnu2EditPaste.Enabled = False
        End If
    End Sub


    Private Sub mnu2FileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2FileExit.Click
        ' Closing runs Form1_FormClosing, which saves an entry still in edit mode.
        Me.Close()
    End Sub


    Private Sub mnu2FileReadGraphic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2FileReadGraphic.Click
        ' The diary's File menu and the picture context menu both load a picture through
        ' ReadImageFile.
        ReadImageFile()
    End Sub


    Private Sub mnuScReadGraphic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScReadGraphic.Click
        ReadImageFile()
    End Sub

    Private Sub mnuScViewImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScViewImage.Click
        ViewPicture()
    End Sub


    Private Sub mnuScImageCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScImageCopy.Click
        CopyPicture()
    End Sub


    Private Sub mnuScImageClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScImageClear.Click
        ClearPicture()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    'Picture関連処理
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub ReadImageFile()
        'イメージファイル読み込み
        Dim fname As String

        ' OpenFileDialog1 is shared with FileOpen, which sets its own filter, so the image filter
        ' must be set here each time.
        OpenFileDialog1.Filter = imgFileFilter

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            fname = OpenFileDialog1.FileName
            ' The picture is only displayed here. Its path reaches the file on the next SaveDiary,
            ' for example through QuitDiary.
            ShowPicture(fname)
        End If
    End Sub

    Private Sub ViewPicture()
        'イメージを表示

        If lblGraphicPath.Text.Length = 0 Then
            ' Without a stored path there is nothing to show.
            Exit Sub
        End If

        'ImageViewerにファイル名を渡し、起動
        ImageViewer.ImageFile = lblGraphicPath.Text
        ' Passes the path to the ImageViewer default form instance and shows it modally.
        ImageViewer.ShowDialog()
    End Sub

    Private Sub CopyPicture()
        'イメージをコピー
        If PictureBox1.Image IsNot Nothing Then
            ' Puts the displayed image object on the clipboard; nothing happens when the box is
            ' empty.
            Clipboard.SetDataObject((PictureBox1.Image))
        End If
    End Sub

    Private Sub ClearPicture()
        'イメージをクリア

        If (PictureBox1.Image IsNot Nothing) Then
            ' Dispose releases the image and the file that Image.FromFile keeps open. Clearing the
            ' path label also means the next SaveDiary stores no picture for the day.
            PictureBox1.Image.Dispose()
        End If
        PictureBox1.Image = Nothing
        lblGraphicPath.Text = ""
        lblPictureWidth.Text = ""
        lblPictureHeight.Text = ""

        ' With no picture, only the read command is left enabled in the context menu.
        mnuScReadGraphic.Enabled = True
        mnuScViewImage.Enabled = False
        mnuScImageCopy.Enabled = False
        mnuScImageClear.Enabled = False

        PictureBox1.Visible = False
    End Sub

    Private Sub ShowPicture(ByVal path As String)
        'イメージを読み込み、表示する

        lblGraphicPath.Text = path
        ' The path label is set first, so it holds the path during the load; a failed load clears
        ' it again through ClearPicture.
        Me.Cursor = Cursors.WaitCursor

        Dim success As Boolean = True
        Try
            ' The old image is disposed only after the new one has loaded and been assigned.
            Dim oldImage As Image = PictureBox1.Image
            PictureBox1.Image = Image.FromFile(path)
            If oldImage IsNot Nothing Then oldImage.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            success = False
        End Try

        ' On failure the frame is emptied and the cursor restored before leaving.
        If Not success Then
            ClearPicture()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim orgWidth, orgHeight, calWidth, calHeight, newLeft, newTop As Integer
        orgWidth = PictureBox1.Image.Width
        orgHeight = PictureBox1.Image.Height
        lblPictureWidth.Text = "W: " & orgWidth.ToString
        lblPictureHeight.Text = "H: " & orgHeight.ToString
        ' calWidth is the width when the image is scaled to the frame's full height, and calHeight
        ' is the height at the frame's full width. Whichever one fits keeps the aspect ratio
        ' inside the frame.
        calWidth = CInt(pnlPicFrame.Height * orgWidth / orgHeight)
        calHeight = CInt(pnlPicFrame.Width * orgHeight / orgWidth)

        ' For example, with a 200x150 frame and a 300x400 image, calWidth = CInt(150*300/400) =
        ' CInt(112.5) = 112 (ties go to even). That fits, so the box is 112x150 with left edge
        ' CInt(88/2) = 44. With an 800x200 image, calWidth 600 is too wide, so the box is 200 wide
        ' and calHeight = 200*200/800 = 50 high, with top edge (150-50)/2 = 50.
        If calWidth <= pnlPicFrame.Width Then
            'もとの縦長画像の場合
            PictureBox1.Width = calWidth
            PictureBox1.Height = pnlPicFrame.Height
            newLeft = CInt((pnlPicFrame.Width - calWidth) / 2)
            newTop = 0
        Else
            'もとの横長画像の場合
            PictureBox1.Width = pnlPicFrame.Width
            PictureBox1.Height = calHeight
            newLeft = 0
            newTop = CInt((pnlPicFrame.Height - calHeight) / 2)
        End If
        PictureBox1.Location = New Point(newLeft, newTop)
        PictureBox1.Visible = True

        ' Once an image is shown, every context-menu command is available.
        mnuScReadGraphic.Enabled = True
        mnuScViewImage.Enabled = True
        mnuScImageCopy.Enabled = True
        mnuScImageClear.Enabled = True

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PictureBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.DoubleClick
        ViewPicture()
    End Sub

    Private Sub pnlPicFrame_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnlPicFrame.DragDrop
        ' Only the first of the dropped files is used.
        Dim ss() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        Dim fname As String
        fname = ss(0)

        ' The lower-cased extension is searched for as text inside imgFileFilter and must be at
        ' least three characters long including its dot, so ".png" passes while ".x" or no
        ' extension does not. A match is shown and saved at once, so the picture is stored for the
        ' day even outside edit mode; anything else clears the frame.
        If imgFileFilter.IndexOf(Path.GetExtension(fname).ToLower) > -1 And Path.GetExtension(fname).Length >= 3 Then
            ShowPicture(fname)
            SaveDiary()
        Else
            ClearPicture()
        End If

    End Sub

    Private Sub pnlPicFrame_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnlPicFrame.DragEnter
        ' ファイルがドラッグされている場合、カーソル形状を変更する
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            ' Only file drops get the Copy effect, and DragDrop relies on that when it reads the
            ' FileDrop data.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

End Class
End Namespace
