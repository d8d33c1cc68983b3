''' <summary>
''' Batch analysis: the files listed are read and analysed one after another by AnIsoFCalc's own
''' routine (KindBatch = 1, set by the menu), each writing FileName(f) &amp; "R.dat". A file that
''' fails is reported in TextBox1 and the run goes on with the next one.
''' </summary>
Public Class AnIsoFCalB

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'ファイル選択（複数可）
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ListBox1.Items.Clear()
            ListBox1.Items.AddRange(OpenFileDialog1.FileNames)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '実行
        If ListBox1.Items.Count < 1 Then
            MsgBox("データファイルが選択されていません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        BatchCalc(ListBox1.Items.Cast(Of String)().ToArray())
        Me.Cursor = Cursors.Default
    End Sub

    Friend Sub BatchCalc(ByVal fx() As String)
        'ファイルごとの読み込みと解析計算
        Dim i, KRes As Integer
        Dim head() As String
        Dim fLast As String = ""    '最後に読み込めたファイル
        Dim kLast As Integer = 0    '最後の読み込みが失敗（-1）
        TextBox1.Text = ""
        For i = 0 To fx.Length - 1
            'DfileInputUは他のファイルをメッセージで断るので、先頭行を先に確かめる
            Try
                Dim rdr As New IO.StreamReader(fx(i))
                head = (rdr.ReadLine() & ",").Split(","c)
                rdr.Close()
            Catch ex As Exception
                head = {"", ""}
            End Try
            If head(0) <> "プログラム名" Or head(1) <> "AnIsoFEM" Then
                BatchLine(fx(i), "AnIsoFEMのデータファイルとして読み込めません")
                Continue For
            End If
            Try
                DfileInputU(fx(i))
            Catch ex As Exception
                kLast = -1
                BatchLine(fx(i), "データを読み込めません（ファイルが壊れています）")
                Continue For
            End Try
            fLast = fx(i)
            kLast = 0
            Fm = fx(i)
            Fy = ""
            KdataChange = 0
            '解析計算（AnIsoFCalcの計算を表示せずに実行、KindBatch = 1）
            Dim fc As New AnIsoFCalc
            fc.CalcStart(KRes)
            fc.Dispose()
            Select Case KRes
                Case 0
                    BatchLine(fx(i), "解析結果を " & Fy & " に出力しました")
                Case -1
                    BatchLine(fx(i), "データにエラーがあります（データチェックを実行してください）")
                Case -2
                    BatchLine(fx(i), "拘束条件が不足しています")
                Case Else
                    BatchLine(fx(i), "解析結果ファイルに書き込めません")
            End Select
        Next i
        '最後に読み込めたファイルをモデルとする
        If fLast = "" Then Exit Sub
        If kLast < 0 Then DfileInputU(fLast)
        If Fm <> UFileA(1) Then
            UFileA(0) = Fm
            UFileAddA()
            KnewUFileA = 1
        End If
        TmpFileOut()
    End Sub

    Private Sub BatchLine(ByVal f As String, ByVal mess As String)
        '処理結果の1行
        TextBox1.AppendText(f & " : " & mess & vbCrLf)
        TextBox1.Refresh()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '閉じる
        Me.Close()
    End Sub
End Class
