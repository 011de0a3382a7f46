Namespace myProject
''' <summary>
''' 日誌の画像を元のサイズで表示する。Form1.ViewPicture が ImageFile にパスを入れて ShowDialog する。
''' </summary>
Public Class ImageViewer
    Inherits System.Windows.Forms.Form

    Dim PictureBox1 As New PictureBox

    Public WriteOnly Property ImageFile() As String
        Set(ByVal value As String)
            If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
            ' A copy: Mono draws a JPEG from Image.FromFile blank here.
            Using img As Image = Image.FromFile(value)
                PictureBox1.Image = New Bitmap(img)
            End Using
            Me.Text = "元のサイズで表示 : " + System.IO.Path.GetFileName(value)
            ' The window fits the picture, up to the screen's working area; larger ones scroll.
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            Me.ClientSize = New Size(Math.Min(PictureBox1.Image.Width, area.Width - 40), _
                                     Math.Min(PictureBox1.Image.Height, area.Height - 60))
        End Set
    End Property

    Public Sub New()
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.AutoScroll = True
        Me.MinimumSize = New Size(120, 80)
        PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        Me.Controls.Add(PictureBox1)
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If keyData = Keys.Escape Then Me.Close()
        Return keyData = Keys.Escape OrElse MyBase.ProcessDialogKey(keyData)
    End Function

End Class
End Namespace
