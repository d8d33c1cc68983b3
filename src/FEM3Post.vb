''' <summary>
''' Post-processing of the result file Fy. KindPost picks the view: 1 contour of a
''' chosen value, 2 deformed shape, 3 a copy of the file rounded to n significant digits, 4 the
''' largest and smallest of each value with its node.
''' </summary>
Public Class FEM3Post
    Friend ResVal(,) As Single          '節点の解析結果（節点, 1～10: δX,δY,δZ,σX,σY,σZ,τXY,τYZ,τZX,ミーゼス応力）
    Friend VmaxK(10), VminK(10) As Single   '各値の最大値・最小値
    Friend NmaxK(10), NminK(10) As Integer  '最大値・最小値の節点番号
    Dim KindView As Integer         '表示の区分（開いたときのKindPost）
    Dim KindVal As Integer          '等高線図の値（1～10）
    Dim AngH, AngV As Single        '水平角度・垂直角度（度）
    Dim DispMag As Single           '変位の倍率
    Dim NNelemPost(,) As Integer    '解析結果を読んだときの要素データ
    Const Ndiv As Integer = 4       '等高線図の面の分割数
    Dim ValName() As String = {"", "δX", "δY", "δZ", "σX", "σY", "σZ", "τXY", "τYZ", "τZX", "ミーゼス応力"}
    ' 10 colours from blue (band 1, smallest) to red (band 10, largest)
    Dim ColorTab() As Color = {Color.White, Color.FromArgb(0, 0, 255), Color.FromArgb(0, 90, 255),
        Color.FromArgb(0, 170, 255), Color.FromArgb(0, 230, 230), Color.FromArgb(0, 220, 120),
        Color.FromArgb(140, 230, 0), Color.FromArgb(240, 240, 0), Color.FromArgb(255, 170, 0),
        Color.FromArgb(255, 90, 0), Color.FromArgb(255, 0, 0)}

    ''' <summary>
    ''' Reads a result file into ResVal. A file of another kind, or one whose node count is not the
    ''' model's Npoint, is refused with a message and kh = -1.
    ''' </summary>
    Public Sub ResultFileIn(ByVal f As String, ByRef kh As Integer)
        Dim i, j, npy As Integer
        Dim sLine As String
        Dim arrDatum As String()
        kh = 0
        Dim rFile As New IO.StreamReader(f)
        sLine = rFile.ReadLine()
        If sLine <> "プログラム名,AnIsoFEM解析結果" Then
            MsgBox("本ソフトの解析結果ファイルとは違います！", MsgBoxStyle.OkOnly, "データエラー")
            kh = -1
            rFile.Close()
            Exit Sub
        End If
        'タイトル
        sLine = rFile.ReadLine()
        '節点数・要素数
        arrDatum = rFile.ReadLine().Split(","c)
        npy = CInt(Val(arrDatum(1)))
        If npy <> Npoint Then
            MsgBox("解析結果の節点数（" & LTrim(Str(npy)) & "）が構造データの節点数（" & LTrim(Str(Npoint)) & "）と違います！" & Cr &
                   "解析したデータファイルを読み込んでください。", MsgBoxStyle.OkOnly, "データエラー")
            kh = -1
            rFile.Close()
            Exit Sub
        End If
        sLine = rFile.ReadLine()
        ReDim ResVal(Npoint, 10)
        '節点変位（見出し行の後に Npoint 行）
        sLine = rFile.ReadLine()
        For i = 1 To Npoint
            arrDatum = rFile.ReadLine().Split(","c)
            For j = 1 To 3
                ResVal(i, j) = CSng(Val(arrDatum(j)))
            Next j
        Next i
        '節点応力（見出し行の後に Npoint 行）
        sLine = rFile.ReadLine()
        For i = 1 To Npoint
            arrDatum = rFile.ReadLine().Split(","c)
            For j = 1 To 7
                ResVal(i, j + 3) = CSng(Val(arrDatum(j)))
            Next j
        Next i
        rFile.Close()
    End Sub

    ''' <summary>
    ''' Largest and smallest of each of the ten values, with the first node that holds it.
    ''' </summary>
    Public Sub KeyValueCalc()
        Dim i, j As Integer
        For j = 1 To 10
            VmaxK(j) = ResVal(1, j) : NmaxK(j) = 1
            VminK(j) = ResVal(1, j) : NminK(j) = 1
            For i = 2 To Npoint
                If ResVal(i, j) > VmaxK(j) Then
                    VmaxK(j) = ResVal(i, j) : NmaxK(j) = i
                End If
                If ResVal(i, j) < VminK(j) Then
                    VminK(j) = ResVal(i, j) : NminK(j) = i
                End If
            Next i
        Next j
    End Sub

    ''' <summary>
    ''' v rounded to n significant digits, halves away from zero: RoundDigit(-0.0123456, 3) gives
    ''' -0.0123, RoundDigit(123456, 3) gives 123000.
    ''' </summary>
    Public Function RoundDigit(ByVal v As Double, ByVal n As Integer) As Double
        Dim e As Integer
        Dim p As Double
        If v = 0 Then Return 0
        '先頭桁の位
        e = CInt(Math.Floor(Math.Log10(Math.Abs(v))))
        If e >= n - 1 Then
            p = 10 ^ (e - n + 1)
            Return Math.Round(v / p, MidpointRounding.AwayFromZero) * p
        Else
            p = 10 ^ (n - 1 - e)
            Return Math.Round(v * p, MidpointRounding.AwayFromZero) / p
        End If
    End Function

    ''' <summary>
    ''' Copies the result file fin to fout line by line. On the node lines (from line 5, a node
    ''' number in column 0) every value after the node number is rounded to n significant digits.
    ''' fin is read whole before fout is opened, so fout may be fin itself.
    ''' </summary>
    Public Sub ResultRound(ByVal fin As String, ByVal fout As String, ByVal n As Integer)
        Dim i, j As Integer
        Dim sLine As String
        Dim arrDatum As String()
        Dim sLines As String() = IO.File.ReadAllLines(fin)
        Dim wFile As New IO.StreamWriter(fout)
        i = 0
        For Each sLine In sLines
            i = i + 1
            arrDatum = sLine.Split(","c)
            If i > 4 And IsNumeric(arrDatum(0)) Then
                For j = 1 To arrDatum.Length - 1
                    arrDatum(j) = LTrim(Str(RoundDigit(Val(arrDatum(j)), n)))
                Next j
                sLine = String.Join(",", arrDatum)
            End If
            wFile.WriteLine(sLine)
        Next
        wFile.Close()
    End Sub

    ''' <summary>
    ''' The colour band 1..10 of v in vmin..vmax, each band a tenth of the range; a value on a
    ''' band edge goes to the upper band, vmax to band 10. A flat range gives band 1.
    ''' </summary>
    Public Function ColorBand(ByVal v As Single, ByVal vmin As Single, ByVal vmax As Single) As Integer
        Dim k As Integer
        If vmax <= vmin Then Return 1
        k = Int((v - vmin) / (vmax - vmin) * 10) + 1
        '面内の補間値は節点値の範囲を少し超えることがある
        If k > 10 Then k = 10
        If k < 1 Then k = 1
        Return k
    End Function

    Private Sub KeyValueDisp()
        '主要値の表示
        Dim D As DataTable = New DataTable()
        Dim r As DataRow
        Dim j As Integer
        D.Columns.Add("項目", GetType(String))
        D.Columns.Add("最大値", GetType(String))
        D.Columns.Add("最大値の節点", GetType(String))
        D.Columns.Add("最小値", GetType(String))
        D.Columns.Add("最小値の節点", GetType(String))
        For j = 1 To 10
            r = D.NewRow()
            r(0) = ValName(j)
            r(1) = Str(VmaxK(j))
            r(2) = Str(NmaxK(j))
            r(3) = Str(VminK(j))
            r(4) = Str(NminK(j))
            D.Rows.Add(r)
        Next j
        DataGrid1.DataSource = D
        DataGrid1.Width = DataGrid1.RowHeadersWidth + 3
        For j = 0 To 4
            DataGrid1.Columns(j).Width = If(j = 0, 100, If(j Mod 2 = 1, 120, 90))
            DataGrid1.Width = DataGrid1.Width + DataGrid1.Columns(j).Width
        Next j
        DataGrid1.Height = DataGrid1.ColumnHeadersHeight + 10 * DataGrid1.RowTemplate.Height + 3
    End Sub

    ''' <summary>
    ''' Fills outer face i (row of KfaceOut) cell by cell: Ndiv × Ndiv cells in (s, t), corners placed
    ''' and the value at the centre taken through FEM3Dat6.ShapeFunc2D from the face's 8 nodes, each cell
    ''' in the colour of its band; then the face's edge.
    ''' </summary>
    Private Sub ContourFace(ByVal g As Graphics, ByVal i As Integer, ByVal br() As SolidBrush)
        Dim a, b, c, k As Integer
        Dim s, t, v, xs, ys, zs, pz As Single
        Dim nn(8) As Integer
        Dim pt(3) As PointF
        For k = 1 To 8
            nn(k) = NNelem(KfaceOut(i, 1), FaceNode(KfaceOut(i, 2), k))
        Next k
        For a = 1 To Ndiv
            For b = 1 To Ndiv
                '小区分の4隅（反時計回り）と中心
                For c = 0 To 4
                    s = -1 + 2 * (a - 1 + If(c = 1 Or c = 2, 1, 0)) / Ndiv
                    t = -1 + 2 * (b - 1 + If(c = 2 Or c = 3, 1, 0)) / Ndiv
                    If c = 4 Then
                        s = -1 + 2 * (a - 0.5) / Ndiv
                        t = -1 + 2 * (b - 0.5) / Ndiv
                    End If
                    FEM3Dat6.ShapeFunc2D(s, t)
                    xs = 0 : ys = 0 : zs = 0 : v = 0
                    For k = 1 To 8
                        xs = xs + Shape(k) * Xdata(nn(k))
                        ys = ys + Shape(k) * Ydata(nn(k))
                        zs = zs + Shape(k) * Zdata(nn(k))
                        v = v + Shape(k) * ResVal(nn(k), KindVal)
                    Next k
                    If c < 4 Then
                        ViewPoint(xs, ys, zs, pt(c).X, pt(c).Y, pz)
                    End If
                Next c
                k = ColorBand(v, VminK(KindVal), VmaxK(KindVal))
                g.FillPolygon(br(k), pt)
                Using pn As New Pen(br(k).Color)
                    g.DrawPolygon(pn, pt)
                End Using
            Next b
        Next a
        FaceDraw(g, i, Nothing, Pens.DimGray, Xdata, Ydata, Zdata)
    End Sub

    Private Sub ContourLegend(ByVal g As Graphics, ByVal x0 As Single, ByVal br() As SolidBrush)
        '凡例（上が最大）
        Dim k As Integer
        Dim y As Single, dv As Single
        dv = (VmaxK(KindVal) - VminK(KindVal)) / 10
        g.DrawString(ValName(KindVal), Me.Font, Brushes.Black, x0, 10)
        For k = 10 To 1 Step -1
            y = 30 + 20 * (10 - k)
            g.FillRectangle(br(k), x0, y, 18, 16)
            g.DrawString(Str(RoundDigit(VminK(KindVal) + (k - 1) * dv, 3)) & " ～" & Str(RoundDigit(VminK(KindVal) + k * dv, 3)),
                         Me.Font, Brushes.Black, x0 + 22, y + 2)
        Next k
    End Sub

    ''' <summary>
    ''' Contour (KindView 1): the outer faces from the farthest to the nearest with a legend at the
    ''' right. Displacement (KindView 2): every outer face's edge undeformed in grey and deformed
    ''' (node + DispMag × δ) in red, in a view fitted to the inner eight tenths of the picture so the
    ''' deformed shape has room. Nothing is drawn once other data have been read.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim i As Integer
        Dim wid, hei As Integer
        Dim Korder() As Integer = Nothing
        Dim xd(), yd(), zd() As Single
        wid = PictureBox1.ClientSize.Width
        hei = PictureBox1.ClientSize.Height
        If NNelem IsNot NNelemPost Or NfaceOut < 1 Or wid < 200 Or hei < 50 Then Exit Sub
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        If KindView = 1 Then
            '***  等高線図
            Dim br(10) As SolidBrush
            For i = 1 To 10
                br(i) = New SolidBrush(ColorTab(i))
            Next i
            ViewSet(AngH, AngV, wid - 170, hei)
            FaceOrder(Korder, Xdata, Ydata, Zdata)
            For i = 1 To NfaceOut
                ContourFace(e.Graphics, Korder(i), br)
            Next i
            ContourLegend(e.Graphics, wid - 165, br)
            For i = 1 To 10
                br(i).Dispose()
            Next i
        Else
            '***  変位図
            ReDim xd(Npoint), yd(Npoint), zd(Npoint)
            For i = 1 To Npoint
                xd(i) = Xdata(i) + DispMag * ResVal(i, 1)
                yd(i) = Ydata(i) + DispMag * ResVal(i, 2)
                zd(i) = Zdata(i) + DispMag * ResVal(i, 3)
            Next i
            ViewSet(AngH, AngV, CInt(0.8 * wid), CInt(0.8 * hei))
            e.Graphics.TranslateTransform(0.1 * wid, 0.1 * hei)
            For i = 1 To NfaceOut
                FaceDraw(e.Graphics, i, Nothing, Pens.Silver, Xdata, Ydata, Zdata)
            Next i
            For i = 1 To NfaceOut
                FaceDraw(e.Graphics, i, Nothing, Pens.Red, xd, yd, zd)
            Next i
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        '等高線図の値の選択
        KindVal = ComboBox1.SelectedIndex + 1
        PictureBox1.Invalidate()
    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        KfileOK = 1
    End Sub

    Private Sub SaveFileDialog1_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        KfileOK = 1
    End Sub

    Private Sub FEM3Post_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim kh, i As Integer
        Dim umax As Double
        Dim fyx As String
        '***  解析結果ファイルの選択（Fy がなければ選ぶ）
        fyx = Fy
        If fyx = "" OrElse Not IO.File.Exists(fyx) Then
            KfileOK = 0
            OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|解析結果ファイル(*.dat)|*.dat"
            OpenFileDialog1.FilterIndex = 2
            OpenFileDialog1.FileName = fyx
            OpenFileDialog1.ShowDialog()
            If KfileOK = 0 Then
                Me.Close()
                Exit Sub
            End If
            fyx = OpenFileDialog1.FileName
        End If
        '***  解析結果の読み込み
        Try
            ResultFileIn(fyx, kh)
        Catch ex As Exception
            MsgBox("解析結果ファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            kh = -1
        End Try
        If kh < 0 Then
            Me.Close()
            Exit Sub
        End If
        Fy = fyx
        KindView = KindPost
        NNelemPost = NNelem
        Label1.Text = "解析結果ファイル：" & Fy
        '***  表示の選択
        Label2.Visible = (KindView = 1)
        ComboBox1.Visible = (KindView = 1)
        Label3.Visible = (KindView <= 2)
        TextBox1.Visible = (KindView <= 2)
        Label4.Visible = (KindView <= 2)
        TextBox2.Visible = (KindView <= 2)
        Label5.Visible = (KindView = 2)
        TextBox3.Visible = (KindView = 2)
        Label6.Visible = (KindView = 3)
        TextBox4.Visible = (KindView = 3)
        Button1.Visible = (KindView <= 3)
        PictureBox1.Visible = (KindView <= 2)
        DataGrid1.Visible = (KindView = 4)
        If KindView <= 2 Then
            '外郭面と初期角度（構造の作画と同じ）
            Call Elem3DPrep()
            Call KeyValueCalc()
            AngH = 30
            AngV = 20
            TextBox1.Text = Str(AngH)
            TextBox2.Text = Str(AngV)
        End If
        Select Case KindView
            Case 1
                Me.Text = "等高線図"
                For i = 1 To 10
                    ComboBox1.Items.Add(ValName(i))
                Next i
                ComboBox1.SelectedIndex = 0
            Case 2
                Me.Text = "変位図"
                '最大変位が外郭寸法の1/10に見える倍率
                For i = 1 To Npoint
                    umax = Math.Max(umax, Math.Sqrt(ResVal(i, 1) ^ 2 + ResVal(i, 2) ^ 2 + ResVal(i, 3) ^ 2))
                Next i
                DispMag = 1
                If umax > 0 Then DispMag = RoundDigit(0.1 * Rlenmax / umax, 3)
                TextBox3.Text = Str(DispMag)
            Case 3
                Me.Text = "解析結果の端数処理"
                Button1.Text = "実行"
                TextBox4.Text = "3"
                Button1.Top = TextBox4.Bottom + 16
                Button2.Top = Button1.Top
                Me.ClientSize = New Size(Math.Max(Button2.Right, Label1.Right) + 12, Button2.Bottom + 12)
            Case 4
                Me.Text = "解析結果の主要値"
                Call KeyValueCalc()
                Call KeyValueDisp()
                DataGrid1.Left = Label1.Left
                Button2.Top = DataGrid1.Bottom + 12
                Button2.Left = DataGrid1.Right - Button2.Width
                Me.ClientSize = New Size(Math.Max(DataGrid1.Right, Label1.Right) + 12, Button2.Bottom + 12)
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim n As Integer
        Dim fyu As String = ""
        If KindView = 3 Then
            '***  端数処理
            n = CInt(Val(TextBox4.Text))
            If n < 1 Then
                MsgBox("有効桁数が間違っています！", MsgBoxStyle.OkOnly, "データエラー")
                Exit Sub
            End If
            FileName(Fy, fyu)
            KfileOK = 0
            SaveFileDialog1.Filter = "すべてのファイル(*.*)|*.*|解析結果ファイル(*.dat)|*.dat"
            SaveFileDialog1.FilterIndex = 2
            SaveFileDialog1.FileName = fyu & "M.dat"
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.ShowDialog()
            If KfileOK = 0 Then Exit Sub
            Call ResultRound(Fy, SaveFileDialog1.FileName, n)
            MsgBox("有効桁数" & Str(n) & " 桁に丸めた解析結果を" & Cr & SaveFileDialog1.FileName & Cr & "に保存しました。", MsgBoxStyle.OkOnly, "端数処理終了")
        Else
            '***  作画
            AngH = Val(TextBox1.Text)
            AngV = Val(TextBox2.Text)
            DispMag = Val(TextBox3.Text)
            PictureBox1.Invalidate()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '終了
        Me.Close()
    End Sub
End Class
