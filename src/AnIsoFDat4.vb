''' <summary>
''' Edits, one material at a time, the specific weight and nine constants labelled Ex to νzx, which
''' are held in the shared arrays SpecWeight, EJoung, Gshear and Rnyu. MDatDisp copies material
''' KSmat into a freshly bound DataTable, and MDatStore writes that table back in the same fixed row
''' order, so the two must change together. Before a paste, the grid is stored and its value column
''' is saved with the material number; this lets Cancel undo only the last paste on that same
''' material. Any key or mouse-up on the grid, or a changed weight, sets KdataChange to 1.
''' </summary>
Public Class AnIsoFDat4

    Dim DataBuf(,) As String
    Dim KSmat, KSmatP As Integer
    Dim Dtx As New DataTable

    Private Sub CancelTreat()
        ' KSmatP is set only by PasteTreat, so before any paste it is 0 and differs from KSmat (at
        ' least 1), which stops the restore before the still unset DataBuf is read.
        If KSmat <> KSmatP Then
            MsgBox("貼り付けた材料番号が異なります！", MsgBoxStyle.OkOnly, "操作エラー")
            Exit Sub
        End If

        Dim I, J As Integer

        ' Only column 1 of rows 0 to 8 is restored, matching PasteTreat's snapshot; the arrays
        ' already hold these pre-paste values because PasteTreat stored them first.
        For I = 0 To 8
            For J = 1 To 1
                'textmatrix にすると不安定になる。
                DataGrid1(J, I).Value = DataBuf(J, I)
            Next J
        Next I

    End Sub
    Private Sub MDatDisp(ByVal k As Integer)
        Dim D As DataTable = New DataTable()
        Dim r As DataRow
        Dim i As Integer

        Label2.Text = "材料番号" & Str(k)
        TextBox1.Text = CStr(SpecWeight(k))
        D.MinimumCapacity = 9
        D.Columns.Add("項目", GetType(String))
        D.Columns.Add("データ値", GetType(String))

        ' The row order fixes the index MDatStore reads: row 0 is Ex, row 3 is Gxy and row 8 is
        ' νzx. Str gives a non-negative number a leading space, so 2.5 shows as " 2.5", which Val
        ' in MDatStore ignores.
        For i = 1 To 9
            r = D.NewRow()
            Select Case i
                Case 1
                    r(0) = "Ｅx"
                    r(1) = Str(EJoung(k, 1))
                Case 2
                    r(0) = "Ｅy"
                    r(1) = Str(EJoung(k, 2))
                Case 3
                    r(0) = "Ｅz"
                    r(1) = Str(EJoung(k, 3))
                Case 4
                    r(0) = "Ｇxy"
                    r(1) = Str(Gshear(k, 1))
                Case 5
                    r(0) = "Ｇyz"
                    r(1) = Str(Gshear(k, 2))
                Case 6
                    r(0) = "Ｇzx"
                    r(1) = Str(Gshear(k, 3))
                Case 7
                    r(0) = "νxy"
                    r(1) = Str(Rnyu(k, 1))
                Case 8
                    r(0) = "νyz"
                    r(1) = Str(Rnyu(k, 2))
                Case 9
                    r(0) = "νzx"
                    r(1) = Str(Rnyu(k, 3))
            End Select
            D.Rows.Add(r)

        Next i

        ' Replacing Dtx with the new table makes grid edits and MDatStore's reads refer to the
        ' material now shown.
        Dtx = D

        DataGrid1.DataSource = Dtx

    End Sub

    Private Sub MDatStore(ByVal k As Integer)
        Dim a, b As Single
        Dim i As Integer

        a = SpecWeight(k)
        ' Val reads the leading number and gives 0 for text that does not start with one, so "abc"
        ' stores 0 and "7.8kg" stores 7.8.
        SpecWeight(k) = CSng(Val(TextBox1.Text))
        ' Only a change of weight flags KdataChange here; grid edits are flagged by the key and
        ' mouse handlers.
        If a <> SpecWeight(k) Then
            KdataChange = 1
        End If

        For i = 1 To 9
            ' Row i-1 of Dtx goes to the array slot chosen below, the reverse of MDatDisp.
            b = CSng(Val(Dtx.Rows(i - 1)(1)))

            Select Case i
                Case 1
                    EJoung(k, 1) = b
                Case 2
                    EJoung(k, 2) = b
                Case 3
                    EJoung(k, 3) = b
                Case 4
                    Gshear(k, 1) = b
                Case 5
                    Gshear(k, 2) = b
                Case 6
                    Gshear(k, 3) = b
                Case 7
                    Rnyu(k, 1) = b
                Case 8
                    Rnyu(k, 2) = b
                Case 9
                    Rnyu(k, 3) = b
            End Select

        Next i

    End Sub
    Private Sub PasteTreat()

        Dim I, J, C, r As Integer
        Dim I1, C1 As Integer
        Dim TBLBuf() As String
        Dim CBuf() As String
        Dim SCRFT() As Char = {ControlChars.Cr}
        Dim SSPLT() As Char = {ControlChars.Tab, ","c}

        If Not Clipboard.GetDataObject.GetDataPresent(DataFormats.Text) Then
            MsgBox("クリップボードのデータ形式が違います！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If

        ' Line ends become CR and rows are split on CR, so CRLF, CR-only and LF-only text (as copied
        ' under Mono) all work. For example, "1\r\n2\n" becomes "1", "2", "".
        TBLBuf = Clipboard.GetText.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).Split(SCRFT)
        r = TBLBuf.Length
        ' A trailing empty piece left by the final line end is dropped, so r counts only real
        ' rows.
        If TBLBuf(r - 1) = "" Then r -= 1

        ' I1 holds the column and C1 the row of the current cell, where the paste starts.
        I1 = DataGrid1.CurrentCell.ColumnIndex
        C1 = DataGrid1.CurrentCell.RowIndex

        ' Storing before the snapshot keeps the arrays at their pre-paste values, and KSmatP ties
        ' the snapshot to this material for CancelTreat.
        KSmatP = KSmat
        MDatStore(KSmat)


        Dim ICMAX, JC1MAX As Integer
        ICMAX = 8
        JC1MAX = 1
        ReDim DataBuf(JC1MAX, ICMAX)
        For I = 0 To ICMAX
            For J = 1 To JC1MAX
                DataBuf(J, I) = CStr(DataGrid1(J, I).Value)
            Next J
        Next I
        ' Text rows go down from row C1 and stop after row 8; for example, five lines pasted at
        ' row 6 fill rows 6 to 8 only.
        For I = 0 To r - 1
            C = C1 + I
            If C > ICMAX Then Exit For

            CBuf = TBLBuf(I).Split(SSPLT)

            For J = 0 To CBuf.Length - 1
                Dim I2 As Integer = I1 + J
                ' Only column 1 is written, so field J lands only when I1+J is 1: from column 1
                ' the first field is used, and from column 0 the second, so "Ex\t200" pasted at
                ' column 0 puts 200 in the value column.
                If I2 <= JC1MAX And I2 > 0 Then
                    'textmatrix にすると不安定になる。
                    DataGrid1(I2, C).Value = CBuf(J)
                End If
            Next J
        Next I


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The material on screen is stored before moving on; after material Nmat the form returns
        ' to AnIsoFDat1.
        MDatStore(KSmat)
        If KSmat = Nmat Then
            Dim F1 As New AnIsoFDat1
            F1.Show()
            Close()
        Else
            KSmat += 1
            MDatDisp(KSmat)
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' MDatStore is not called, so edits to the material on screen since its last store are not
        ' written to the arrays.
        Dim F1 As New AnIsoFDat1
        F1.Show()
        Close()

    End Sub

    Private Sub AnIsoFDat4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Editing always starts at material 1.
        KSmat = 1
        MDatDisp(1)
    End Sub

    Private Sub DataGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGrid1.KeyDown
        If (e.Modifiers And Keys.Control) = Keys.Control AndAlso
        e.KeyCode = Keys.V Then
            PasteTreat()
        End If
        ' Every key press on the grid counts as a data change, navigation keys included.
        KdataChange = 1
    End Sub

    ' The form sees keys first (KeyPreview): Ctrl+V on the grid goes to the grid's handler and no
    ' further, and neither does the release of V, since Mono's grid starts a cell edit on either.
    Private Sub AnIsoFDat4_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If ActiveControl Is DataGrid1 AndAlso e.Control AndAlso e.KeyCode = Keys.V Then
            DataGrid1_KeyDown(DataGrid1, e)
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub AnIsoFDat4_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If ActiveControl Is DataGrid1 AndAlso e.KeyCode = Keys.V AndAlso Not DataGrid1.IsCurrentCellInEditMode Then
            e.Handled = True
        End If
    End Sub

    Private Sub DataGrid1_MouseUp(sender As Object, e As MouseEventArgs) Handles DataGrid1.MouseUp
        KdataChange = 1
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent())
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        PasteTreat()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        CancelTreat()
    End Sub
End Class
