Namespace myProject
''' <summary>
''' モードレスの検索ダイアログ。Form1.EditFind が Owner と StrFind を渡して Show する。
''' 検索文字列を Owner の StrFind に書き、EditFindNext / EditFindPrev を呼ぶ。
''' 閉じると EditFind が無効にした検索メニューとボタンを戻す。
''' </summary>
Public Class FindDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The text box is the only store behind StrFind. The buttons are WithEvents so that the
    ''' Handles clauses below attach their click handlers.
    ''' </summary>
    Dim txtFind As New TextBox
    Friend WithEvents btnNext As New Button
    Friend WithEvents btnPrev As New Button
    Friend WithEvents btnClose As New Button

    ''' <summary>
    ''' Reads and writes the text box directly, so a string set before Show is shown as the starting
    ''' search text.
    ''' </summary>
    Public Property StrFind() As String
        Get
            Return txtFind.Text
        End Get
        Set(ByVal value As String)
            txtFind.Text = value
        End Set
    End Property

    Public Sub New()
        Me.Text = "検索"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(330, 72)

        Dim lblFind As New Label With {.Text = "検索する文字列:", .Location = New Point(8, 12), .AutoSize = True}
        txtFind.SetBounds(100, 9, 220, 20)
        btnNext.Text = "次を検索"
        btnNext.SetBounds(84, 40, 75, 28)
        btnPrev.Text = "前を検索"
        btnPrev.SetBounds(165, 40, 75, 28)
        btnClose.Text = "閉じる"
        btnClose.SetBounds(246, 40, 75, 28)
        Me.Controls.AddRange(New Control() {lblFind, txtFind, btnNext, btnPrev, btnClose})
        ' Enter runs a forward search; Escape clicks btnClose, which closes the dialog.
        Me.AcceptButton = btnNext
        Me.CancelButton = btnClose
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' An empty search string does nothing: Form1.StrFind keeps its old value and no search
        ' runs.
        If txtFind.Text = "" Then Exit Sub
        ' Owner must be a Form1. The current text is copied into Form1.StrFind before every
        ' search, so an edit in the box takes effect on the next click.
        Dim f As Form1 = CType(Me.Owner, Form1)
        f.StrFind = txtFind.Text
        f.EditFindNext()
    End Sub

    Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        If txtFind.Text = "" Then Exit Sub
        Dim f As Form1 = CType(Me.Owner, Form1)
        f.StrFind = txtFind.Text
        f.EditFindPrev()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every way of closing (button, Escape, title bar), so the search menu item is enabled
    ''' again however the dialog goes away.
    ''' </summary>
    Private Sub FindDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim f As Form1 = CType(Me.Owner, Form1)
        f.mnuEditFind.Enabled = True
        ' The toolbar button belongs to the editor tab; MenuStrip1 is shown only there.
        f.tbEditFind.Enabled = f.MenuStrip1.Visible
    End Sub

End Class
End Namespace
