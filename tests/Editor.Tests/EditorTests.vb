Imports System.Reflection
Imports System.Text
Imports myProject

' Drives the real Form1 through its menus, buttons and dialogs. Its controls and fields are Friend or
' Private, so they are reached by name. Modal windows are answered by a timer that clicks their buttons.
Public Class EditorTests
    Implements IDisposable

    ''' <summary>
    ''' Every test instance gets its own temporary folder, deleted with its contents in Dispose, so
    ''' tests never see each other's files.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "editor-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Notes and the diary are read and written with this Shift-JIS encoding, so Japanese text can
    ''' be compared byte-faithfully with what the form wrote.
    ''' </summary>
    Private ReadOnly sjis As Encoding = Encoding.GetEncoding("shift-jis")
    Private form As Form1

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForm()
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' diaryPath is replaced before Show, so the diary the form reads when shown, and later writes,
    ''' is the one in the test folder. Given diary text is written there first.
    ''' </summary>
    Private Sub OpenForm(Optional ByVal diary As String = Nothing)
        form = New Form1()
        Dim diaryPath As String = Path.Combine(dir, "diary.txt")
        SetField("diaryPath", diaryPath)
        If diary IsNot Nothing Then File.WriteAllText(diaryPath, diary, sjis)
        form.Show()
        Application.DoEvents()
    End Sub

    Private Sub CloseForm()
        If form Is Nothing Then Exit Sub
        ' textIsDirty is cleared before Close so that Close runs with no edited text pending. No
        ' Answer timer is armed here to click through a window.
        SetField("textIsDirty", False)
        form.Close()
        form.Dispose()
        form = Nothing
    End Sub

    ''' <summary>
    ''' WithEvents fields compile to properties in VB, so designer controls such as TextBox1 are
    ''' reached with GetProperty. The result is Object, so calls made on it in the tests are late
    ''' bound.
    ''' </summary>
    Private Function Item(ByVal name As String) As Object
        Return form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form, Nothing)
    End Function

    ''' <summary>
    ''' Plain fields without WithEvents, such as diaryPath, textIsDirty and strReplace, are reached
    ''' with GetField. A wrong name gives Nothing here and a NullReferenceException.
    ''' </summary>
    Private Sub SetField(ByVal name As String, ByVal value As Object)
        form.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, value)
    End Sub

    ''' <summary>
    ''' Depth-first through the child controls, first match wins. "&amp;" is removed so that a
    ''' mnemonic caption such as "&amp;Save" matches "Save".
    ''' </summary>
    Private Shared Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return CType(c, Button)
            Dim b As Button = FindButton(c, text)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ' Clicks, in order, the named buttons of the modal windows that the next action opens.
    Private Sub Answer(ByVal ParamArray texts() As String)
        ' The timer ticks on the UI thread, so it keeps firing inside the modal loop of the window
        ' the next action opens. Each tick clicks at most one button: the first queued name, in
        ' whichever open window other than the main form has it.
        Dim queue As New Queue(Of String)(texts)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   ' The main form is skipped so that a queued name that also
                                   ' labels one of its own buttons is only ever clicked in a
                                   ' dialog.
                                   Dim b As Button = If(f Is form, Nothing, FindButton(f, queue.Peek()))
                                   If b Is Nothing Then Continue For
                                   queue.Dequeue()
                                   ' The timer is stopped before the click, because the click can
                                   ' start another modal loop. A running timer would tick inside
                                   ' it with nothing left to Peek.
                                   If queue.Count = 0 Then t.Stop()
                                   b.PerformClick()
                                   Exit For
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Selects the editor tab. DoEvents lets the tab change's handlers run before the test touches
    ''' the editor.
    ''' </summary>
    Private Sub ShowEditor()
        Item("TabControl1").SelectedTab = Item("TabEditor")
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SaveAsThenOpenRoundTripsTheTextInShiftJis()
        OpenForm()
        ShowEditor()
        Item("TextBox1").Text = "日本語のメモ" & vbCrLf & "second line"
        Dim written As String = Item("TextBox1").Text
        Item("SaveFileDialog1").InitialDirectory = dir
        ' Answer is armed before the click because PerformClick does not return until the modal
        ' save dialog is closed.
        Answer("Save")
        Item("mnuFileSave").PerformClick()
        ' Single also proves that exactly one new m*.txt file was written to the folder.
        Dim saved As String = Directory.GetFiles(dir, "m*.txt").Single()
        Assert.Equal(written, File.ReadAllText(saved, sjis))
        Assert.Equal("myProject : " & Path.GetFileName(saved), form.Text)

        ' New is expected to empty the editor, so the later equality shows the text really came
        ' back from the file.
        Item("mnuFileNew").PerformClick()
        Assert.Equal("", Item("TextBox1").Text)
        Item("OpenFileDialog1").InitialDirectory = dir
        Item("OpenFileDialog1").FileName = saved
        Answer("Open")
        Item("mnuFileOpen").PerformClick()
        Assert.Equal(written, Item("TextBox1").Text)
        Assert.Equal("myProject : " & Path.GetFileName(saved), form.Text)
    End Sub

    <Fact>
    Public Sub UntitledSaveAsNotOverwritingAsksForANameAgainOnTheNextSave()
        OpenForm()
        ShowEditor()
        Item("TextBox1").Text = "memo"
        ' The dialog proposes a name made from the clock, so each name of the next seconds exists.
        Dim existing = Enumerable.Range(0, 10).Select(Function(s) Path.Combine(dir, Date.Now.AddSeconds(s).ToString("\m" & "yyMMdd-HHmmss") + ".txt")).ToList()
        existing.ForEach(Sub(f) File.WriteAllText(f, "old"))
        Item("SaveFileDialog1").InitialDirectory = dir
        ' The first save declines to overwrite ("No"). The second save is cancelled. The title
        ' keeps its * mark and every old file still reads "old".
        Answer("Save", "No")
        Item("mnuFileSave").PerformClick()
        Answer("Cancel")
        Item("mnuFileSave").PerformClick()
        Assert.EndsWith("*", form.Text)
        Assert.All(existing, Sub(f) Assert.Equal("old", File.ReadAllText(f)))
    End Sub

    <Fact>
    Public Sub CutAndPasteGoThroughTheClipboardAndAnEmptyOneIsIgnored()
        OpenForm()
        ShowEditor()
        Clipboard.Clear()
        Item("TextBox1").Text = "apple banana"
        ' Pasting from the cleared clipboard must leave the text unchanged. Cutting 0..6 then
        ' removes "apple " and leaves "banana" (6 characters). Pasting at 6 appends it, giving
        ' "bananaapple ", 12 characters.
        Item("mnuEditPaste").PerformClick()
        Item("TextBox1").Select(0, 6)
        Item("mnuEditCut").PerformClick()
        Item("TextBox1").Select(6, 0)
        Item("mnuEditPaste").PerformClick()
        Assert.Equal("bananaapple ", Item("TextBox1").Text)
        Item("mnuEditSelectAll").PerformClick()
        Assert.Equal(12, Item("TextBox1").SelectionLength)
    End Sub

    <Fact>
    Public Sub FindDialogSelectsTheNextAndThePreviousMatch()
        OpenForm()
        ShowEditor()
        Item("TextBox1").Text = "apple banana apple"
        Item("TextBox1").Select(0, 0)
        Item("mnuEditFind").PerformClick()
        ' The find dialog is modeless and owned by the form, so it is reached through OwnedForms
        ' and clicked directly, not through Answer.
        Dim dialog As FindDialog = form.OwnedForms.OfType(Of FindDialog)().Single()
        dialog.StrFind = "apple"
        Dim starts As New List(Of Integer)
        For Each button As String In {"次を検索", "次を検索", "前を検索"}
            FindButton(dialog, button).PerformClick()
            starts.Add(Item("TextBox1").SelectionStart)
        Next
        ' In "apple banana apple" the matches start at 0 and 13. Next from 0 selects 0, next again
        ' moves past it to 13, and previous returns to 0.
        Assert.Equal({0, 13, 0}, starts)
        Assert.Equal(5, Item("TextBox1").SelectionLength)
        ' The menu item stays disabled while the dialog is open. Closing runs its FormClosed
        ' handler, which enables the item again.
        Assert.False(Item("mnuEditFind").Enabled)
        dialog.Close()
        Assert.True(Item("mnuEditFind").Enabled)
    End Sub

    <Fact>
    Public Sub ReplaceDialogReplacesEveryMatchAfterTheConfirmation()
        OpenForm()
        ShowEditor()
        ' "Apple" with a capital A is left alone, so only exact-case matches are replaced. "Yes"
        ' answers the confirmation that follows the dialog.
        Item("TextBox1").Text = "apple banana Apple apple"
        form.StrFind = "apple"
        SetField("strReplace", "pear")
        Answer("置換", "Yes")
        Item("mnuEditReplace").PerformClick()
        Assert.Equal("pear banana Apple pear", Item("TextBox1").Text)
    End Sub

    <Fact>
    Public Sub DiaryNoteIsSavedAndReadBackAfterARestart()
        OpenForm()
        Item("btnDiary").PerformClick()
        ' Mono's TextBox gives a typed line break as vbLf.
        Item("TextBox2").Text = "first" & vbLf & "second, with a comma" & vbCr & "pasted"
        Item("btnDiary").PerformClick()
        CloseForm()

        Dim lines() As String = File.ReadAllLines(Path.Combine(dir, "diary.txt"), sjis)
        ' The note is saved as one line: the date as yyyyMMdd, four commas, then the text with
        ' each vbLf and vbCr turned into a tab. The comma typed in the note is kept as is.
        Assert.Equal(Date.Today.ToString("yyyyMMdd") & ",,,,first" & vbTab & "second, with a comma" & vbTab & "pasted", lines.Single())
        OpenForm()
        ' After the restart the tabs are split back into the three original lines.
        Assert.Equal({"first", "second, with a comma", "pasted"}, Item("TextBox2").Lines)
    End Sub

    <Fact>
    Public Sub DiaryLinesWithTooFewCommasAreSkippedOnReading()
        ' "20200101" has no comma and "20200102,picture.png" has one, so both are skipped. Only
        ' today's line with four commas fills TextBox2.
        OpenForm(String.Join(vbCrLf, "20200101", "20200102,picture.png", Date.Today.ToString("yyyyMMdd") & ",,,,kept"))
        Assert.Equal("kept", Item("TextBox2").Text)
    End Sub

End Class
