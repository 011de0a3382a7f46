Namespace myProject
''' <summary>
''' タイマ設定ダイアログ。Form1.TimerStart が TimerIsOn を渡して ShowDialog し、OK なら SpanTime（分）を読む。
''' 0 分で OK すると動作中のタイマを止める。
''' </summary>
Public Class TimerSet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only numMinutes feeds the result. lblState just shows the state passed in through TimerIsOn.
    ''' </summary>
    Dim numMinutes As New NumericUpDown
    Dim lblState As New Label
    Dim btnOK As New Button
    Dim btnCancel As New Button

    ''' <summary>
    ''' The caller sets this after construction and before ShowDialog. It is read only in OnShown,
    ''' so a later change does not update the label.
    ''' </summary>
    Public Property TimerIsOn As Boolean

    Public ReadOnly Property SpanTime() As Integer
        Get
            Return CInt(numMinutes.Value)
        End Get
    End Property

    Public Sub New()
        Me.Text = "タイマ設定"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(240, 100)

        Dim lblMinutes As New Label With {.Text = "分後に知らせる", .Location = New Point(86, 14), .AutoSize = True}
        numMinutes.SetBounds(12, 12, 70, 20)
        ' Minimum keeps its default of 0, so the range is 0 to 1440 minutes (24 hours), and 0 is
        ' allowed as the stop value. Until the user changes it, OK returns 3.
        numMinutes.Maximum = 1440
        numMinutes.Value = 3
        lblState.SetBounds(12, 40, 220, 20)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(72, 66, 75, 28)
        btnCancel.Text = "キャンセル"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.SetBounds(155, 66, 75, 28)
        Me.Controls.AddRange(New Control() {numMinutes, lblMinutes, lblState, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' This work is done here and not in the constructor because TimerIsOn is only known at show
    ''' time. The whole number is selected, so typing 10 gives 10 rather than 310.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        lblState.Text = If(TimerIsOn, "タイマ動作中 (0 分で停止)", "タイマ停止中")
        numMinutes.Select(0, numMinutes.Text.Length)
        numMinutes.Focus()
    End Sub

End Class
End Namespace
