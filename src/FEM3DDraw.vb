Public Class FEM3DDraw
    Dim AngH, AngV As Single    '水平角度・垂直角度（度）
    Dim NNelemDraw(,) As Integer    '外郭面を求めた要素データ

    Private Sub FEM3DDraw_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期角度の設定
        AngH = 30
        AngV = 20
        NNelemDraw = NNelem
        TextBox1.Text = Str(AngH)
        TextBox2.Text = Str(AngV)
    End Sub

    ''' <summary>
    ''' The outer faces found by Elem3DPrep, filled light and edged through their 8 nodes, from the
    ''' farthest to the nearest, in the view of AngH and AngV fitted to the picture. When other data
    ''' have been read since (a new element array), the outer faces are found again and the whole
    ''' picture is drawn anew.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        '構造の作画
        Dim i As Integer
        Dim Korder() As Integer = Nothing
        If NNelem IsNot NNelemDraw Then
            Elem3DPrep()
            NNelemDraw = NNelem
            PictureBox1.Invalidate()
        End If
        If NfaceOut < 1 Or PictureBox1.ClientSize.Width < 1 Or PictureBox1.ClientSize.Height < 1 Then Exit Sub
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ViewSet(AngH, AngV, PictureBox1.ClientSize.Width, PictureBox1.ClientSize.Height)
        FaceOrder(Korder, Xdata, Ydata, Zdata)
        Using br As New SolidBrush(Color.FromArgb(224, 236, 248))
            For i = 1 To NfaceOut
                FaceDraw(e.Graphics, Korder(i), br, Pens.Black, Xdata, Ydata, Zdata)
            Next i
        End Using
    End Sub

    Private Sub PictureBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        '大きさの変更で再作画
        PictureBox1.Invalidate()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '作画
        AngH = Val(TextBox1.Text)
        AngV = Val(TextBox2.Text)
        PictureBox1.Invalidate()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '戻る
        Me.Close()
    End Sub
End Class
