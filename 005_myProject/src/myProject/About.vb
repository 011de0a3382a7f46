Namespace myProject
''' <summary>
''' バージョン情報ダイアログ。ヘルプメニューの"バージョン情報"から ShowDialog される。
''' </summary>
Public Class About
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dialog is built entirely in code. OK carries DialogResult.OK, so a click ends ShowDialog
    ''' and returns OK without any Click handler.
    ''' </summary>
    Public Sub New()
        Me.Text = "バージョン情報"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(260, 100)

        Dim lblInfo As New Label With {.Location = New Point(12, 12), .Size = New Size(236, 44), _
            .Text = "myProject" + vbCrLf + "ノートと日誌、タイマ"}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(173, 66)}
        Me.Controls.AddRange(New Control() {lblInfo, btnOK})
        ' The one button is both accept and cancel button, so Enter and Escape each close the
        ' dialog with the OK result.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK
    End Sub

End Class
End Namespace
