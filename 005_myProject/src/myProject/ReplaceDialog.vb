Namespace myProject
''' <summary>
''' 置換ダイアログ。Form1.EditReplace が StrFind と StrReplace を渡して ShowDialog し、OK なら両方を読み戻す。
''' </summary>
Public Class ReplaceDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These boxes back StrFind and StrReplace: values set before ShowDialog appear as the starting
    ''' text, and whatever is in them when the dialog closes is what the properties return.
    ''' </summary>
    Dim txtFind As New TextBox
    Dim txtReplace As New TextBox

    Public Property StrFind() As String
        Get
            Return txtFind.Text
        End Get
        Set(ByVal value As String)
            txtFind.Text = value
        End Set
    End Property

    Public Property StrReplace() As String
        Get
            Return txtReplace.Text
        End Get
        Set(ByVal value As String)
            txtReplace.Text = value
        End Set
    End Property

    Public Sub New()
        Me.Text = "置換"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(330, 100)

        Dim lblFind As New Label With {.Text = "検索する文字列:", .Location = New Point(8, 12), .AutoSize = True}
        Dim lblReplace As New Label With {.Text = "置換後の文字列:", .Location = New Point(8, 40), .AutoSize = True}
        txtFind.SetBounds(100, 9, 220, 20)
        txtReplace.SetBounds(100, 37, 220, 20)
        ' Each button's DialogResult ends ShowDialog with that result. Neither button has a Click
        ' handler, so the dialog itself replaces nothing.
        Dim btnOK As New Button With {.Text = "置換", .DialogResult = DialogResult.OK, .Location = New Point(164, 68), .Size = New Size(75, 28)}
        Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(245, 68), .Size = New Size(75, 28)}
        Me.Controls.AddRange(New Control() {lblFind, txtFind, lblReplace, txtReplace, btnOK, btnCancel})
        ' Enter acts as the 置換 button and Escape as Cancel. The caller tells the two apart only by
        ' the returned DialogResult.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

End Class
End Namespace
