''' <summary>
''' Runs a staged data-entry screen for a finite element model. The stages cover element
''' connectivity, node coordinates, nodal and face constraints, nodal loads, coordinate-located
''' loads, surface loads, springs and gravity multipliers, and each is shown in the same grid. For
''' every stage, a display routine copies shared arrays into a new all-string DataTable bound to the
''' grid, and a matching store routine parses that table back. The store drops rows whose key column
''' was set negative (or -999 for coordinate loads) and closes the gaps. The forward button stores
''' the stage if anything changed, skips stages without records and finally opens the next form.
''' Bulk copy, clipboard paste and a one-step paste undo all store first, so they start from the
''' latest typed values.
''' </summary>
Public Class AnIsoFDat2

    Inherits System.Windows.Forms.Form   'データステージ2:境界条件データの入力

    ''' <summary>
    ''' Undo buffer filled by PasteTreat just before it writes pasted values. The first index is the
    ''' grid column, from 1 up to the stage's last data column, and the second is the 0-based grid
    ''' row. CancelTreat reads it back with the same layout.
    ''' </summary>
    Dim DataBuf(,) As String
    ''' <summary>
    ''' Grid row and column that every display routine scrolls to and that paste and undo put the
    ''' cursor back on. Button1_Click resets both to 0 when the stage changes, and bulk copy points
    ''' the row at the first destination record.
    ''' </summary>
    Dim Inum, Jnum As Integer
    ''' <summary>
    ''' Set to 1 by any key or mouse-up in the grid and by bulk copy. Button1_Click parses the grid
    ''' back into the arrays only while this is above zero, then clears it.
    ''' </summary>
    Dim Kchange As Integer
    ''' <summary>
    ''' Holds one more than the stage that was active at the last paste. Its initial zero therefore
    ''' never equals a real stage plus one, so CancelTreat refuses an undo before any paste or after
    ''' the stage has moved on.
    ''' </summary>
    Dim KStageP As Integer
    ''' <summary>
    ''' Table currently bound to the grid. Every store routine reads it with row index equal to
    ''' record number minus one, so its rows must stay in the order the display routine built them.
    ''' </summary>
    Dim Dtx As New System.Data.DataTable

    ''' <summary>
    ''' Grid layout: column 0 numbers the rows, column 1 holds the node, and for axis J column 2J is
    ''' the 0/1 fixity flag and column 2J+1 the prescribed displacement. With Ndim = 3 that is
    ''' columns 0 to 7, which is why PasteTreat takes 2*Ndim+1 as the last data column.
    ''' </summary>
    Private Sub BDatDisp()
        '節点固定ステージの表示（支配変数がゼロか強制変位あり）
        '2次元・3次元データの入力
        Dim I, J, KBASE As Integer
        Dim Dt As New System.Data.DataTable
        Dim StrMei As String = ""
        Dim StrMei2 As String = ""
        Dim dr As System.Data.DataRow

        Label1.Text = "拘束節点データの入力"
        Label2.Text = "［拘束区分］0：自由   1:固定（強制変位も可）"
        Label3.Text = "節点番号に-1を入力すると、その行を削除・前詰めします。"
        ButtonDisp(2)
        Button3.Text = "一括コピー"
        Dt.MinimumCapacity = NboundP
        Dt.Columns.Add("拘束番号", GetType(String))
        Dt.Columns.Add("節点番号", GetType(String))
        ' Only Ndim axis pairs get columns, so a two-dimensional model shows no Z flag or δZ
        ' column, and every loop below stops at Ndim to match.
        For J = 1 To Ndim
            Select Case J
                Case 1
                    StrMei = "X拘束"
                    StrMei2 = "δX"
                Case 2
                    StrMei = "Y拘束"
                    StrMei2 = "δY"
                Case 3
                    StrMei = "Z拘束"
                    StrMei2 = "δZ"
            End Select
            Dt.Columns.Add(StrMei, GetType(String))
            Dt.Columns.Add(StrMei2, GetType(String))
        Next

        For I = 1 To NboundP
            'データグリッドへのコピー
            dr = Dt.NewRow
            ' Str gives positive numbers a leading space; Val in the store routine skips it, so
            ' the text round-trips to the same value.
            dr(0) = Str(I)
            dr(1) = Str(NrestP(I))
            For J = 1 To Ndim
                KBASE = 2 * J
                dr(KBASE) = Str(JdirectP(I, J))
                dr(KBASE + 1) = Str(VdirectP(I, J))
            Next J
            Dt.Rows.Add(dr)
        Next I
        ' The previous table's columns are emptied before the new table replaces it. The saved row
        ' and column are then applied, so a redraw after a store, paste or bulk copy keeps the
        ' user's place.
        Dtx.Columns.Clear()
        Dtx = Dt
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    ''' <summary>
    ''' Reads every grid row back into the node constraint arrays. Val turns text that is not a
    ''' number into 0, so a garbled cell becomes 0 rather than an error. N counts the rows whose
    ''' node number is zero or more; those are the rows that survive.
    ''' </summary>
    Private Sub BDatStore()
        '節点固定ステージのデータの格納
        Dim I, J, K, IP, N As Integer

        'データのコピー
        N = 0
        For I = 1 To NboundP
            IP = I - 1
            NrestP(I) = CInt(Val(Dtx.Rows(IP).Item(1)))
            If NrestP(I) >= 0 Then N = N + 1
            For J = 1 To Ndim
                K = 2 * J
                JdirectP(I, J) = CInt(Val(Dtx.Rows(IP).Item(K)))
                VdirectP(I, J) = Val(Dtx.Rows(IP).Item(K + 1))
            Next J
        Next I

        ' Entered only when at least one node cell holds a negative number. Example: with four
        ' rows and row 2 set to -1, N is 3, and rows 1, 3 and 4 become records 1, 2 and 3 in their
        ' original order.
        If N < NboundP Then '負数のフラグ有りの場合
            Dim NrestT(NboundP) As Integer
            Dim JdirectT(NboundP, Ndim) As Integer
            Dim VdirectT(NboundP, Ndim) As Single
            ' ReDim below discards the old contents, so every record is first saved in the
            ' temporary arrays.
            For I = 1 To NboundP  '一時配列にコピー
                NrestT(I) = NrestP(I)
                For J = 1 To Ndim
                    JdirectT(I, J) = JdirectP(I, J)
                    VdirectT(I, J) = VdirectP(I, J)
                Next J
            Next I
            ' The arrays are resized to the surviving count, and the loops keep using indices from
            ' 1.
            ReDim NrestP(N)
            ReDim JdirectP(N, Ndim)
            ReDim VdirectP(N, Ndim)
            N = 0
            For I = 1 To NboundP  '一時配列からコピー
                If NrestT(I) >= 0 Then
                    N = N + 1
                    NrestP(N) = NrestT(I)
                    For J = 1 To Ndim
                        JdirectP(N, J) = JdirectT(I, J)
                        VdirectP(N, J) = VdirectT(I, J)
                    Next J
                End If
            Next I
            ' Both counts follow the new length, so the next display shows only the kept rows,
            ' renumbered from 1 in column 0.
            NboundP = N
            NboundPb = N
        End If

    End Sub

    ''' <summary>
    ''' Grid layout for face constraints: column 0 numbers the rows, 1 is the element, 2 the face,
    ''' then for axis J column 2J+1 is the fixity flag and 2J+2 the prescribed displacement. With
    ''' Ndim = 3 the last column is 8, which equals 2*Ndim+2 as used by PasteTreat.
    ''' </summary>
    Private Sub BSDatDisp()
        '面拘束データ表示サブルーチン

        Dim I, J, KBASE As Integer
        Dim Dt As New System.Data.DataTable
        Dim StrMei As String = ""
        Dim StrMei2 As String = ""
        Dim dr As System.Data.DataRow

        Label1.Text = "拘束面データの入力"
        Label2.Text = "［拘束区分］0：自由   1:固定（強制変位も可）"
        Label3.Text = "要素番号に-1を入力すると、その行を削除・前詰めします。"
        ButtonDisp(2)
        Button3.Text = "一括コピー"
        Dt.MinimumCapacity = NboundS
        Dt.Columns.Add("拘束番号", GetType(String))
        Dt.Columns.Add("要素番号", GetType(String))
        Dt.Columns.Add("面番号", GetType(String))
        For J = 1 To Ndim
            Select Case J
                Case 1
                    StrMei = "X拘束"
                    StrMei2 = "δX"
                Case 2
                    StrMei = "Y拘束"
                    StrMei2 = "δY"
                Case 3
                    StrMei = "Z拘束"
                    StrMei2 = "δZ"
            End Select
            Dt.Columns.Add(StrMei, GetType(String))
            Dt.Columns.Add(StrMei2, GetType(String))
        Next

        For I = 1 To NboundS
            'データグリッドへのコピー
            dr = Dt.NewRow
            dr(0) = Str(I)
            dr(1) = Str(KBsurf(I, 1))
            dr(2) = Str(KBsurf(I, 2))
            For J = 1 To Ndim
                ' The layout is shifted one column right of the nodal version because of the extra
                ' face column. Example: J = 2 gives the flag in column 5 and the value in column
                ' 6.
                KBASE = 2 * J + 1
                dr(KBASE) = Str(JdirectS(I, J))
                dr(KBASE + 1) = Str(VdirectS(I, J))
            Next J
            Dt.Rows.Add(dr)
        Next I
        Dtx.Columns.Clear()
        Dtx = Dt
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    ''' <summary>
    ''' Parses the face constraint grid back into the arrays. A negative element number in column 1
    ''' marks a row for removal, and the face number is kept together with it.
    ''' </summary>
    Private Sub BSDatStore()
        '面拘束データの格納
        Dim I, J, K, IP, N As Integer

        N = 0
        For I = 1 To NboundS
            'データバッファへのコピー
            IP = I - 1
            KBsurf(I, 1) = CInt(Val(Dtx.Rows(IP).Item(1)))
            KBsurf(I, 2) = CInt(Val(Dtx.Rows(IP).Item(2)))
            If KBsurf(I, 1) >= 0 Then N = N + 1
            For J = 1 To Ndim
                K = 2 * J + 1
                JdirectS(I, J) = CInt(Val(Dtx.Rows(IP).Item(K)))
                VdirectS(I, J) = Val(Dtx.Rows(IP).Item(K + 1))
            Next J
        Next I

        ' Same compaction as the nodal constraints. Example: with three rows and element -1 in row
        ' 1, records 2 and 3 move to 1 and 2, and both counts become 2.
        If N < NboundS Then 'フラグ有りの場合
            Dim KBsurfT(NboundS, 2) As Integer
            Dim JdirectT(NboundS, Ndim) As Integer
            Dim VdirectT(NboundS, Ndim) As Single
            For I = 1 To NboundS  '一時配列にコピー
                KBsurfT(I, 1) = KBsurf(I, 1)
                KBsurfT(I, 2) = KBsurf(I, 2)
                For J = 1 To Ndim
                    JdirectT(I, J) = JdirectS(I, J)
                    VdirectT(I, J) = VdirectS(I, J)
                Next J
            Next I
            ReDim KBsurf(N, 2)
            ReDim JdirectS(N, Ndim)
            ReDim VdirectS(N, Ndim)
            N = 0
            For I = 1 To NboundS  '一時配列からコピー
                If KBsurfT(I, 1) >= 0 Then
                    N = N + 1
                    KBsurf(N, 1) = KBsurfT(I, 1)
                    KBsurf(N, 2) = KBsurfT(I, 2)
                    For J = 1 To Ndim
                        JdirectS(N, J) = JdirectT(I, J)
                        VdirectS(N, J) = VdirectT(I, J)
                    Next J
                End If
            Next I
            NboundS = N
            NboundSb = N
        End If

    End Sub

    ''' <summary>
    ''' Kind 0 hides every extra button (gravity stage). Kind 1 shows grid copy, paste and undo but
    ''' hides Button3 (element stage). Kind 2 shows all four buttons.
    ''' </summary>
    Private Sub ButtonDisp(ByVal kind As Integer)
        '追加ボタンの表示、非表示切り替え
        If kind < 2 Then
            Button3.Visible = False
            Button3.Enabled = False
        Else
            Button3.Visible = True
            Button3.Enabled = True
        End If
        If kind = 0 Then
            Button4.Visible = False
            Button4.Enabled = False
            Button5.Visible = False
            Button5.Enabled = False
            Button6.Visible = False
            Button6.Enabled = False
        Else
            Button4.Visible = True
            Button4.Enabled = True
            Button5.Visible = True
            Button5.Enabled = True
            Button6.Visible = True
            Button6.Enabled = True
        End If

    End Sub
    Private Sub CancelTreat()
        'ペースト操作の取消し
        If KStage <> (KStageP - 1) Then
            ' Reached when no paste has happened on this stage, because KStageP holds the pasted
            ' stage plus one.
            MsgBox("貼り付けたデータ種類が異なります！", MsgBoxStyle.OkOnly, "操作エラー")
            Exit Sub
        End If

        Dim I, J, IP, N, JX As Integer
        Dim NodeMAX As Integer
        Dim ItemX As Integer
        ' NodeMAX is set to 20 only for KindElem 0, matching the twenty node columns that EDatDisp
        ' builds.
        If KindElem = 0 Then NodeMAX = 20
        ' For the spring stage, N is the last 0-based grid row and ItemX the last data column.
        ' Both bound the loop that writes the buffer straight back into grid cells.
        If KStage = 7 Then
            N = Nspring - 1
            ItemX = 2 * Ndim + 2
        End If
        ''''''This Button was inserted very hastily, therefore too crude!!!!

        Select Case KStage
            ' Buffer column 1 is the material and column J+1 is node J, the same layout as the
            ' element grid. The redraw then shows the restored values.
            Case 0
                'ステージ0：材料要素データ
                For I = 1 To Nelem
                    IP = I - 1
                    NumMat(I) = Val(DataBuf(1, IP))
                    For J = 1 To NodeMAX
                        NNelem(I, J) = CInt(Val(DataBuf(J + 1, IP)))
                    Next J
                Next I
                EDatDisp()
            Case 1
                '座標データ
                For I = 1 To Npoint
                    IP = I - 1
                    Xdata(I) = Val(DataBuf(1, IP))
                    Ydata(I) = Val(DataBuf(2, IP))
                    Zdata(I) = Val(DataBuf(3, IP))
                Next I
                PDatDisp()
            Case 2
                '節点拘束データ
                For I = 1 To NboundP
                    IP = I - 1
                    NrestP(I) = CInt(Val(DataBuf(1, IP)))
                    For J = 1 To Ndim
                        JX = 2 * J
                        JdirectP(I, J) = CInt(Val(DataBuf(JX, IP)))
                        VdirectP(I, J) = Val(DataBuf(JX + 1, IP))
                    Next J
                Next I
                BDatDisp()
            Case 3
                '面拘束データ
                For I = 1 To NboundS
                    IP = I - 1
                    KBsurf(I, 1) = CInt(Val(DataBuf(1, IP)))
                    KBsurf(I, 2) = CInt(Val(DataBuf(2, IP)))
                    For J = 1 To Ndim
                        JX = 2 * J + 1
                        JdirectS(I, J) = CInt(Val(DataBuf(JX, IP)))
                        VdirectS(I, J) = Val(DataBuf(JX + 1, IP))
                    Next J
                Next I
                BSDatDisp()
            Case 4
                '集中荷重
                For I = 1 To Nforce
                    IP = I - 1
                    KPforce(I) = CInt(Val(DataBuf(1, IP)))
                    For J = 1 To Ndim
                        Force(I, J) = Val(DataBuf(J + 1, IP))
                    Next J
                Next I
                FDatDisp()
            Case 5
                '座標位置荷重
                For I = 1 To NforceA
                    IP = I - 1
                    XFA(I) = Val(DataBuf(1, IP))
                    YFA(I) = Val(DataBuf(2, IP))
                    ZFA(I) = Val(DataBuf(3, IP))
                    For J = 1 To Ndim
                        ForceA(I, J) = Val(DataBuf(J + 3, IP))
                    Next J
                Next I
                FADatDisp()
            Case 6
                '分布荷重
                For I = 1 To Nsurf
                    IP = I - 1
                    KPsurf(I, 1) = CInt(Val(DataBuf(1, IP)))
                    KPsurf(I, 2) = CInt(Val(DataBuf(2, IP)))
                    Pnorm(I) = Val(DataBuf(3, IP))
                Next I
                HDatDisp()
            ' For springs, paste writes text directly into grid cells, so undo also restores the
            ' cells. The spring arrays pick the values up at the next SDatStore.
            Case Else
                'バネ支持データ再表示
                For I = 0 To N
                    For J = 1 To ItemX
                        DataGrid1.Item(J, I).Value = DataBuf(J, I)
                    Next J
                Next I
        End Select

        ' The cursor returns to the cell where the paste began.
        DataGrid1.CurrentCell = DataGrid1.Item(Jnum, Inum)

    End Sub
    ''' <summary>
    ''' Builds the element grid. Column 0 numbers the elements, column 1 holds the material, and
    ''' columns 2 onward hold the nodes, so column J shows node J-1. ButtonDisp(1) leaves Button3
    ''' hidden on this stage.
    ''' </summary>
    Private Sub EDatDisp()
        '材料・要素データの表示
        Dim I, J, NMAT, ITEMX As Integer
        Dim Dt As New System.Data.DataTable
        Dim WK As String
        Dim dr As System.Data.DataRow

        Label1.Text = "要素データの入力"
        Label2.Text = ""
        Label3.Text = ""
        ButtonDisp(1)
        Dt.MinimumCapacity = Nelem
        Dt.Columns.Add("要素番号", GetType(String))
        Dt.Columns.Add("材料番号", GetType(String))
        If KindElem = 0 Then ITEMX = 20
        For J = 1 To ITEMX
            WK = "節点順" & Str(J)
            Dt.Columns.Add(WK, GetType(String))
        Next

        For I = 1 To Nelem
            dr = Dt.NewRow
            For J = 0 To ITEMX + 1
                Select Case J
                    Case 0
                        WK = Str(I)
                    Case 1
                        ' A material of 0 is shown as 1. Once EDatStore runs, such an element
                        ' therefore holds material 1. Example: NumMat = 0 displays " 1" and is
                        ' read back as 1.
                        NMAT = NumMat(I)
                        If NMAT = 0 Then NMAT = 1
                        WK = Str(NMAT)
                    Case Else
                        WK = Str(NNelem(I, J - 1))
                End Select
                dr(J) = WK
            Next J
            Dt.Rows.Add(dr)
        Next I
        Dtx = Dt
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum

    End Sub

    ''' <summary>
    ''' Reads material and node numbers back for each element. Negative values are not treated as
    ''' delete marks, so the element count never changes here.
    ''' </summary>
    Private Sub EDatStore()
        '材料・要素データの格納
        Dim I, J, IP, ITEMX As Integer

        If KindElem = 0 Then ITEMX = 20

        '材料・要素データの格納
        For I = 1 To Nelem
            IP = I - 1
            NumMat(I) = CInt(Val(Dtx.Rows(IP).Item(1)))
            For J = 1 To ITEMX
                NNelem(I, J) = CInt(Val(Dtx.Rows(IP).Item(J + 1)))
            Next
        Next I

    End Sub

    ''' <summary>
    ''' Builds the coordinate-located load grid. Columns 1 to 3 hold the position and columns 4
    ''' onward the force components. All three force columns exist, but only the first Ndim are
    ''' filled.
    ''' </summary>
    Private Sub FADatDisp()
        '初期位置荷重の設定
        Dim I, J As Integer
        Dim Dt As New System.Data.DataTable
        Dim WK As String
        Dim dr As System.Data.DataRow

        Label1.Text = "座標位置荷重ﾃﾞｰﾀの入力"
        Label2.Text = ""
        Label3.Text = "最初の座標に-999を入力すると、その行を削除・前詰めします。"
        ButtonDisp(2)
        Button3.Text = "一括コピー"
        Dt.MinimumCapacity = Nforce
        Dt.Columns.Add("荷重番号", GetType(String))
        Dt.Columns.Add("X座標", GetType(String))
        Dt.Columns.Add("Y座標", GetType(String))
        Dt.Columns.Add("Z座標", GetType(String))
        Dt.Columns.Add("ＦX", GetType(String))
        Dt.Columns.Add("ＦY", GetType(String))
        Dt.Columns.Add("ＦZ", GetType(String))

        For I = 1 To NforceA
            dr = Dt.NewRow
            For J = 0 To Ndim + 3
                Select Case J
                    Case 0
                        WK = Str(I)
                    Case 1
                        WK = Str(XFA(I))
                    Case 2
                        WK = Str(YFA(I))
                    Case 3
                        WK = Str(ZFA(I))
                    Case Else
                        ' J-3 maps grid column 4 to force component 1. Example: with Ndim = 2, the
                        ' loop ends at column 5 (FY).
                        WK = Str(ForceA(I, J - 3))
                End Select
                dr(J) = WK
            Next J
            Dt.Rows.Add(dr)
        Next I
        Dtx.Columns.Clear()
        Dtx = Dt
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    ''' <summary>
    ''' Reads positions and forces back. A row is dropped when its X equals -999 exactly; any other
    ''' X keeps it.
    ''' </summary>
    Private Sub FADatStore()
        '初期荷重データのセット
        Dim I, J As Integer
        Dim N As Integer = 0

        For I = 1 To NforceA
            'データグリッドよりコピー
            XFA(I) = Val(Dtx.Rows(I - 1).Item(1))
            If XFA(I) <> -999 Then N = N + 1
            YFA(I) = Val(Dtx.Rows(I - 1).Item(2))
            ZFA(I) = Val(Dtx.Rows(I - 1).Item(3))
            For J = 1 To Ndim
                ForceA(I, J) = Val(Dtx.Rows(I - 1).Item(J + 3))
            Next J
        Next I

        ' Example: with three loads and X = -999 on load 2, loads 1 and 3 become loads 1 and 2 and
        ' NforceA becomes 2.
        If N < NforceA Then
            Dim XFAT(NforceA) As Single '一時退避場所の準備
            Dim YFAT(NforceA) As Single
            Dim ZFAT(NforceA) As Single
            Dim FORCET(NforceA, Ndim) As Single
            For I = 1 To NforceA   'バッファへのコピー
                XFAT(I) = XFA(I)
                YFAT(I) = YFA(I)
                ZFAT(I) = ZFA(I)
                For J = 1 To Ndim
                    FORCET(I, J) = ForceA(I, J)
                Next J
            Next I
            ReDim XFA(N)
            ReDim YFA(N)
            ReDim ForceA(N, Ndim)
            N = 0
            For I = 1 To NforceA 'データのコピー
                If XFAT(I) <> -999 Then
                    N = N + 1
                    XFA(N) = XFAT(I)
                    YFA(N) = YFAT(I)
                    ZFA(N) = ZFAT(I)
                    For J = 1 To Ndim
                        ForceA(N, J) = FORCET(I, J)
                    Next J
                End If
            Next I
            NforceA = N
        End If
    End Sub
    ''' <summary>
    ''' Builds the nodal load grid: column 1 is the node, and column J+1 is the force along axis J.
    ''' Three force headers are always added.
    ''' </summary>
    Private Sub FDatDisp()
        '外力データの表示
        Dim I, J As Integer
        Dim Dt As New System.Data.DataTable
        Dim dr As System.Data.DataRow

        Label1.Text = "荷重節点データの入力"
        Label2.Text = ""
        Label3.Text = "節点番号に-1を入力すると、その行を削除・前詰めします。"
        ButtonDisp(2)
        Button3.Text = "一括コピー"
        Dt.MinimumCapacity = Nforce
        Dt.Columns.Add("荷重番号", GetType(String))
        Dt.Columns.Add("節点番号", GetType(String))
        Dt.Columns.Add("ＦX", GetType(String))
        Dt.Columns.Add("ＦY", GetType(String))
        Dt.Columns.Add("ＦZ", GetType(String))

        For I = 1 To Nforce
            dr = Dt.NewRow
            dr(0) = Str(I)
            dr(1) = Str(KPforce(I))
            For J = 1 To Ndim
                dr(J + 1) = Str(Force(I, J))
            Next J
            Dt.Rows.Add(dr)
        Next I
        Dtx.Columns.Clear()
        Dtx = Dt
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum

    End Sub
    ''' <summary>
    ''' Reads nodal loads back. A negative node number drops the row, and the rest are packed to the
    ''' front in order.
    ''' </summary>
    Private Sub FDatStore()
        '外力データのセット
        Dim I, J, IP, N As Integer

        N = 0
        For I = 1 To Nforce
            'データバッファへのコピー
            IP = I - 1
            KPforce(I) = CInt(Val(Dtx.Rows.Item(IP).Item(1)))
            If KPforce(I) >= 0 Then N = N + 1
            For J = 1 To Ndim
                Force(I, J) = Val(Dtx.Rows.Item(IP).Item(J + 1))
            Next J
        Next I

        ' Example: with Nforce = 5 and node -1 in rows 2 and 4, N is 3 and rows 1, 3 and 5 become
        ' loads 1 to 3.
        If N < Nforce Then 'フラグ有りの場合
            Dim KPforceT(Nforce) As Integer
            Dim ForceT(Nforce, Ndim) As Single
            For I = 1 To Nforce  '一時配列にコピー
                KPforceT(I) = KPforce(I)
                For J = 1 To Ndim
                    ForceT(I, J) = Force(I, J)
                Next J
            Next I
            ReDim KPforce(N)
            ReDim Force(N, Ndim)
            N = 0
            For I = 1 To Nforce  '一時配列からコピー
                If KPforceT(I) >= 0 Then
                    N = N + 1
                    KPforce(N) = KPforceT(I)
                    For J = 1 To Ndim
                        Force(N, J) = ForceT(I, J)
                    Next J
                End If
            Next I
            ' Both load counts take the new total, so the next redraw and any bulk copy range
            ' check use it.
            Nforceb = N
            Nforce = N
        End If
    End Sub

    ''' <summary>
    ''' Builds one row holding the gravity multipliers for all three axes, whatever Ndim is.
    ''' ButtonDisp(0) hides Button3 as well as the copy, paste and undo buttons for this stage. No
    ''' scroll is restored because there is only one row.
    ''' </summary>
    Private Sub GDatDisp()
        '自重倍率の設定
        Dim I As Integer
        Dim dr As System.Data.DataRow
        Dim Dt As New System.Data.DataTable

        Label1.Text = "自重倍率データの入力"
        Label2.Text = ""
        Label3.Text = ""
        ButtonDisp(0)
        Dt.MinimumCapacity = 1
        Dt.Columns.Add("座標軸", GetType(String))
        Dt.Columns.Add("Ｘ方向", GetType(String))
        Dt.Columns.Add("Ｙ方向", GetType(String))
        Dt.Columns.Add("Ｚ方向", GetType(String))

        dr = Dt.NewRow
        dr(0) = "自重倍率"
        For I = 1 To 3
            dr(I) = Str(GravMulti(I))
        Next I
        Dt.Rows.Add(dr)
        Dtx.Columns.Clear()
        Dtx = Dt
        DataGrid1.DataSource = Dtx
    End Sub

    ''' <summary>
    ''' Reads the three multipliers from the single row, columns 1 to 3.
    ''' </summary>
    Private Sub GDatStore()
        '自重倍率の格納
        Dim I As Integer
        For I = 1 To 3
            GravMulti(I) = Val(Dtx.Rows(0).Item(I))
        Next I
    End Sub

    ''' <summary>
    ''' Builds the surface load grid: column 1 is the element, column 2 the face number within it,
    ''' and column 3 the normal pressure.
    ''' </summary>
    Private Sub HDatDisp()
        '分布荷重の入力
        Dim I As Integer
        Dim Dt As New System.Data.DataTable
        Dim dr As System.Data.DataRow

        Label1.Text = "表面分布荷重データの入力"
        Label2.Text = "［面番号］要素内の面番号1～6を指定"
        Label3.Text = "要素番号に-1を入力すると、その行を削除・前詰めします。"
        ButtonDisp(2)
        Button3.Text = "一括コピー"
        Dt.MinimumCapacity = Nsurf
        Dt.Columns.Add("荷重番号", GetType(String))
        Dt.Columns.Add("要素番号", GetType(String))
        Dt.Columns.Add("面番号", GetType(String))
        Dt.Columns.Add("垂直分布荷重", GetType(String))

        For I = 1 To Nsurf
            dr = Dt.NewRow
            dr(0) = Str(I)
            dr(1) = Str(KPsurf(I, 1))
            dr(2) = Str(KPsurf(I, 2))
            dr(3) = Str(Pnorm(I))
            Dt.Rows.Add(dr)
        Next I
        Dtx.Columns.Clear()
        Dtx = Dt
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    ''' <summary>
    ''' Reads surface loads back. A negative element number drops the row, carrying its face and
    ''' pressure with it.
    ''' </summary>
    Private Sub HDatStore()
        '分布荷重の格納
        Dim I, IP, N As Integer

        N = 0
        For I = 1 To Nsurf
            'データバッファへのコピー
            IP = I - 1
            KPsurf(I, 1) = CInt(Val(Dtx.Rows.Item(IP).Item(1)))
            KPsurf(I, 2) = CInt(Val(Dtx.Rows.Item(IP).Item(2)))
            Pnorm(I) = Val(Dtx.Rows.Item(IP).Item(3))
            If KPsurf(I, 1) >= 0 Then N = N + 1
        Next I

        ' Example: with Nsurf = 2 and element -1 in row 1, the second load becomes load 1 and both
        ' counts become 1.
        If N < Nsurf Then 'フラグ有りの場合
            Dim J As Integer
            Dim KPsurfT(Nsurf, 2) As Integer
            Dim PnormT(Nsurf) As Single
            For I = 1 To Nsurf  '一時配列にコピー
                For J = 1 To 2
                    KPsurfT(I, J) = KPsurf(I, J)
                Next J
                PnormT(I) = Pnorm(I)
            Next I
            ReDim KPsurf(N, 2)
            ReDim Pnorm(N)
            N = 0
            For I = 1 To Nsurf  '一時配列からコピー
                If KPsurfT(I, 1) >= 0 Then
                    N = N + 1
                    For J = 1 To 2
                        KPsurf(N, J) = KPsurfT(I, J)
                    Next J
                    Pnorm(N) = PnormT(I)
                End If
            Next I
            Nsurf = N
            Nsurfb = N
        End If
    End Sub
    ''' <summary>
    ''' Pastes clipboard text into the current stage, starting at the selected cell. Each line fills
    ''' one record, and each tab- or comma-separated field fills one column to the right. Before
    ''' writing, it stores the grid, saves the affected grid values in DataBuf for CancelTreat, and
    ''' records the stage in KStageP.
    ''' </summary>
    Private Sub PasteTreat()
        'データ貼り付け操作
        Dim I, J, IP, IPX, JP, IP0, JP0, JCOUNT As Integer
        Dim ITEMY As Integer
        Dim ROW As Integer
        Dim ItemX As Integer
        Dim TMP() As String
        Dim TMPX() As String
        Dim ssplit() As Char = New Char() {ControlChars.Cr}
        Dim tabsplit As Char() = New Char() {ControlChars.Tab, ","c}

        'クリップボードデータのコピー
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) = False Then
            ' Pasting stops here when the clipboard holds no text.
            MsgBox("クリップボードのデータ形式が違います！", MsgBoxStyle.OkOnly, "データエラー")
            Exit Sub
        End If
        ' Line ends become carriage returns and the text is split on them, so CRLF, bare CR and
        ' bare LF (the line end of text copied under Mono) each give one entry per pasted row.
        TMP = Clipboard.GetText.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).Split(ssplit)
        ' Text that ends with a line break leaves an empty final entry, which is not counted.
        ' Example: "1\t2\r\n" splits into "1\t2" and "", so JCOUNT is 1.
        JCOUNT = TMP.Length
        If TMP(JCOUNT - 1) = "" Then
            JCOUNT = JCOUNT - 1
        End If

        ' The selected cell is the anchor: its row receives the first line and its column the
        ' first field.
        JP0 = DataGrid1.CurrentCell.ColumnIndex
        IP0 = DataGrid1.CurrentCell.RowIndex
        Inum = IP0
        Jnum = JP0
        KStageP = KStage + 1 'ペーストしたときのKStageを確保
        ' Each stage first stores the grid into its arrays. The paste therefore starts from the
        ' latest typed values, and rows flagged for removal are already gone. Stages that can
        ' remove rows then redraw the grid, so the undo buffer and the spring paste, which read the
        ' grid, see the rows that remain. ROW is taken after that store and is the last 0-based
        ' grid row that can receive data.
        Select Case KStage
            Case 0
                EDatStore()
                ROW = Nelem - 1
                ' ItemX is the last grid column that can take data. For elements that is 21: the
                ' material in column 1 plus twenty node columns.
                If KindElem = 0 Then ItemX = 21
            Case 1
                PDatStore()
                ROW = Npoint - 1
                ItemX = 3
            Case 2
                BDatStore()
                BDatDisp()
                ROW = NboundP - 1
                ' With Ndim = 3 this is 7, so the node, the three flags and the three
                ' displacements (columns 1 to 7) can be pasted.
                ItemX = 2 * Ndim + 1
            Case 3
                BSDatStore()
                BSDatDisp()
                ROW = NboundS - 1
                ItemX = 2 * Ndim + 2
            Case 4
                FDatStore()
                FDatDisp()
                ROW = Nforce - 1
                ItemX = Ndim + 1
            Case 5
                FADatStore()
                FADatDisp()
                ROW = NforceA - 1
                ItemX = Ndim + 3
            Case 6
                HDatStore()
                HDatDisp()
                ROW = Nsurf - 1
                ItemX = 3
            Case 7
                SDatStore()
                SDatDisp()
                ROW = Nspring - 1
                ' With Ndim = 3 this reaches the last spring column (8). With Ndim = 2 it stops at
                ' column 6, so the Z columns are not pasted.
                ItemX = 2 * Ndim + 2
        End Select

        '取消し用バッファの行数確保とコピー
        ReDim DataBuf(ItemX, ROW)
        For I = 0 To ROW
            For J = 1 To ItemX
                DataBuf(J, I) = DataGrid1.Item(J, I).Value
            Next J
        Next I
        Select Case KStage
            Case 0 '材料要素データ
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    IPX = IP + 1 'コピー先行
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            If JP = 1 Then
                                NumMat(IPX) = CInt(Val(TMPX(J)))
                            Else
                                ' Column 2 is node 1, so one is subtracted. Example: pasting at
                                ' column 5 writes node 4.
                                JP = JP - 1
                                NNelem(IPX, JP) = CInt(Val(TMPX(J)))
                            End If
                        End If
                    Next J
                Next I
                EDatDisp()
            Case 1 '座標データ
                ' Example: with the cursor on grid row 2, column 1 and the text "1\t2\t3" on one
                ' line, node 3 gets X = 1, Y = 2 and Z = 3.
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    IPX = IP + 1 'コピー先行
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            Select Case JP
                                Case 1
                                    Xdata(IPX) = Val(TMPX(J))
                                Case 2
                                    Ydata(IPX) = Val(TMPX(J))
                                Case 3
                                    Zdata(IPX) = Val(TMPX(J))
                            End Select
                        End If
                    Next J
                Next I
                PDatDisp()
            Case 2 '節点拘束データ
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    IPX = IP + 1 'コピー先行
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            If JP = 1 Then
                                NrestP(IPX) = CInt(Val(TMPX(J)))
                            Else
                                ' Halving the column gives the axis, and its parity gives the
                                ' field. Example: column 4 gives axis 2 and an even column, so the
                                ' flag; column 5 gives axis 2 and an odd column, so the
                                ' displacement.
                                Dim II As Integer = JP
                                JP = CInt(Int(II / 2))
                                If II Mod 2 = 0 Then
                                    JdirectP(IPX, JP) = CInt(Val(TMPX(J)))
                                Else
                                    VdirectP(IPX, JP) = Val(TMPX(J))
                                End If
                            End If
                        End If
                    Next J
                Next I
                BDatDisp()
            Case 3
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    IPX = IP + 1 'コピー先行
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            Select Case JP
                                Case 1
                                    KBsurf(IPX, 1) = CInt(Val(TMPX(J)))
                                Case 2
                                    KBsurf(IPX, 2) = CInt(Val(TMPX(J)))
                                Case Else
                                    ' One column is removed for the extra face column before
                                    ' halving. Example: column 3 gives II = 2, axis 1 and the
                                    ' flag; column 4 gives II = 3, axis 1 and the displacement.
                                    Dim II As Integer = JP - 1
                                    JP = CInt(Int(II / 2))
                                    If II Mod 2 = 0 Then
                                        JdirectS(IPX, JP) = CInt(Val(TMPX(J)))
                                    Else
                                        VdirectS(IPX, JP) = Val(TMPX(J))
                                    End If
                            End Select
                        End If
                    Next J
                Next I
                BSDatDisp()
            Case 4
                '外力データ
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    IPX = IP + 1 'コピー先行
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            If JP = 1 Then
                                KPforce(IPX) = CInt(Val(TMPX(J)))
                            Else
                                ' Column 2 is the X force, so JP-1 gives the axis.
                                Force(IPX, JP - 1) = Val(TMPX(J))
                            End If
                        End If
                    Next J
                Next I
                FDatDisp()
            Case 5
                '座標位置荷重
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    IPX = IP + 1 'コピー先行
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            Select Case JP
                                Case 1
                                    XFA(IPX) = Val(TMPX(J))
                                Case 2
                                    YFA(IPX) = Val(TMPX(J))
                                Case 3
                                    ZFA(IPX) = Val(TMPX(J))
                                Case Else
                                    ' Columns 4 onward are forces, so JP-3 gives the axis.
                                    ' Example: column 5 writes the Y force.
                                    ForceA(IPX, JP - 3) = Val(TMPX(J))
                            End Select
                        End If
                    Next J
                Next I
                FADatDisp()
            Case 6
                '分布荷重
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    IPX = IP + 1 'コピー先行
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            Select Case JP
                                Case 1
                                    KPsurf(IPX, 1) = CInt(Val(TMPX(J)))
                                Case 2
                                    KPsurf(IPX, 2) = CInt(Val(TMPX(J)))
                                Case 3
                                    Pnorm(IPX) = Val(TMPX(J))
                            End Select
                        End If
                    Next J
                Next I
                HDatDisp()
            Case Else
                'バネ支持データ紐付け
                '列はディスプレイ列、行はバックアップ行
                For I = 0 To JCOUNT - 1
                    IP = IP0 + I  'コピー元行
                    If IP > ROW Then Exit For
                    TMPX = TMP(I).Split(tabsplit)
                    ITEMY = TMPX.Length - 1
                    For J = 0 To ITEMY
                        JP = JP0 + J
                        If JP <= ItemX And JP > 0 Then
                            DataGrid1.Item(JP, IP).Value = TMPX(J)
                        End If
                    Next J
                Next I
        End Select

        ' The cursor is put back on the cell where the paste began.
        DataGrid1.CurrentCell = DataGrid1.Item(Jnum, Inum)
    End Sub

    ''' <summary>
    ''' Builds the node coordinate grid with X, Y and Z in columns 1 to 3. On this stage Button3
    ''' becomes the multiply-all-coordinates command.
    ''' </summary>
    Private Sub PDatDisp()
        '節点座標の設定
        Dim I As Integer
        Dim Dt As New System.Data.DataTable
        Dim dr As System.Data.DataRow

        Label1.Text = "節点データの入力"
        Label2.Text = ""
        Label3.Text = ""
        ButtonDisp(2)
        Button3.Text = "一括定数掛算"
        Dt.MinimumCapacity = Npoint
        Dt.Columns.Add("節点番号", GetType(String))
        Dt.Columns.Add("Ｘ座標", GetType(String))
        Dt.Columns.Add("Ｙ座標", GetType(String))
        Dt.Columns.Add("Ｚ座標", GetType(String))

        For I = 1 To Npoint
            dr = Dt.NewRow
            dr(0) = Str(I)
            dr(1) = Str(Xdata(I))
            dr(2) = Str(Ydata(I))
            dr(3) = Str(Zdata(I))
            Dt.Rows.Add(dr)
        Next I
        Dtx.Columns.Clear()
        Dtx = Dt
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub

    ''' <summary>
    ''' Reads every coordinate back through Val. There is no delete marker, so the node count stays
    ''' the same.
    ''' </summary>
    Private Sub PDatStore()
        '節点座標の格納
        Dim I, J As Integer
        Dim Wk As String

        For I = 1 To Npoint
            For J = 1 To 3
                Wk = Dtx.Rows.Item(I - 1).Item(J)
                Select Case J
                    Case 1
                        Xdata(I) = Val(Wk)
                    Case 2
                        Ydata(I) = Val(Wk)
                    Case 3
                        Zdata(I) = Val(Wk)
                End Select
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Builds the spring grid. Columns 1 and 2 hold the two nodes, and for axis J column 2J+1 holds
    ''' the spring constant and 2J+2 the initial spring force. All three axes are always shown.
    ''' </summary>
    Private Sub SDatDisp()
        'スプリング支持の設定
        Dim I, J, KBASE As Integer
        Dim DT As New System.Data.DataTable
        Dim WK As String
        Dim dr As System.Data.DataRow

        Label1.Text = "バネ支持データの入力"
        WK = "節点間バネの場合、節点番号1と節点番号2を入力し、"
        Label4.Text = WK & "バネ物性はＫxとＦsxに入力（節点番号1基準）。"
        WK = "［Ｋx等］バネ定数（正方向単位変位当たりの力で負数）"
        Label2.Text = WK & "   ［Ｆsx等］初期バネ力（正方向の力）"
        Label3.Text = "節点番号1に-1を入力すると、その行を削除・前詰めします。"
        ButtonDisp(2)
        Button3.Text = "一括コピー"
        DT.MinimumCapacity = Nspring
        DT.Columns.Add("No.", GetType(String))
        DT.Columns.Add("節点番号1", GetType(String))
        DT.Columns.Add("節点番号2", GetType(String))
        DT.Columns.Add("Ｋx", GetType(String))
        DT.Columns.Add("Ｆsx", GetType(String))
        DT.Columns.Add("Ｋy", GetType(String))
        DT.Columns.Add("Ｆsy", GetType(String))
        DT.Columns.Add("Ｋz", GetType(String))
        DT.Columns.Add("Ｆsz", GetType(String))

        For I = 1 To Nspring
            dr = DT.NewRow
            dr(0) = Str(I)
            For J = 1 To 2
                dr(J) = Str(KPspring(I, J))
            Next J
            For J = 1 To 3
                KBASE = 2 * J + 1
                dr(KBASE) = Str(Cspring(I, J))
                dr(KBASE + 1) = Str(Fspring(I, J))
            Next J
            DT.Rows.Add(dr)
        Next I
        Dtx.Columns.Clear()
        Dtx = DT
        DataGrid1.DataSource = Dtx
        DataGrid1.FirstDisplayedScrollingRowIndex = Inum
        DataGrid1.FirstDisplayedScrollingColumnIndex = Jnum
    End Sub
    ''' <summary>
    ''' Reads springs back. A negative first node drops the row, and all three axis pairs are always
    ''' read.
    ''' </summary>
    Private Sub SDatStore()
        'スプリング支持の格納
        Dim I, J, K, IP, N As Integer

        N = 0
        For I = 1 To Nspring
            IP = I - 1
            For J = 1 To 2
                KPspring(I, J) = CInt(Val(Dtx.Rows.Item(IP).Item(J)))
            Next J
            If KPspring(I, 1) >= 0 Then N = N + 1
            For J = 1 To 3
                K = 2 * J + 1
                Cspring(I, J) = Val(Dtx.Rows.Item(IP).Item(K))
                Fspring(I, J) = Val(Dtx.Rows.Item(IP).Item(K + 1))
            Next J
        Next I

        ' Example: with three springs and first node -1 on spring 3, N is 2, only springs 1 and 2
        ' remain and both counts become 2.
        If N < Nspring Then 'フラグ有りの場合
            Dim KPTSpring(Nspring, 2) As Integer
            Dim CTSpring(Nspring, 3), FTSpring(Nspring, 3) As Single
            For I = 1 To Nspring  '一時配列にコピー
                For J = 1 To 2
                    KPTSpring(I, J) = KPspring(I, J)
                Next J
                For J = 1 To 3
                    CTSpring(I, J) = Cspring(I, J)
                    FTSpring(I, J) = Fspring(I, J)
                Next J
            Next I
            ReDim KPspring(N, 2)
            ReDim Cspring(N, 3)
            ReDim Fspring(N, 3)
            N = 0
            For I = 1 To Nspring  '一時配列からコピー
                If KPTSpring(I, 1) >= 0 Then
                    N = N + 1
                    For J = 1 To 2
                        KPspring(N, J) = KPTSpring(I, J)
                    Next J
                    For J = 1 To 3
                        Cspring(N, J) = CTSpring(I, J)
                        Fspring(N, J) = FTSpring(I, J)
                    Next J
                End If
            Next I
            Nspringb = N
            Nspring = N
        End If

        ' SpringCheck2 runs after every spring store, whether or not rows were removed. That
        ' covers the forward button, paste and bulk copy.
        SpringCheck2() 'ここが一番自然かも（ステージをまたがるため）
    End Sub

    ''' <summary>
    ''' Advances to the next stage. Edits are stored only when Kchange shows the grid was touched.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Info As Integer

        'データの更新
        If Kchange > 0 Then
            ' Each stage number selects its own store routine, and stage 8 stores the gravity
            ' multipliers.
            Select Case KStage
                Case 0
                    EDatStore()
                Case 1
                    PDatStore()
                Case 2
                    BDatStore()
                Case 3
                    BSDatStore()
                Case 4
                    FDatStore()
                Case 5
                    FADatStore()
                Case 6
                    HDatStore()
                Case 7
                    SDatStore()
                Case 8
                    GDatStore()
            End Select
        End If

        ' Stage 0 never takes part in the skip loop, since the stage is at least 1 after this
        ' step.
        KStage = KStage + 1
        If KStage < 9 Then
            '各データ未入力ステージをスキップ
            Info = 0
            ' Each stage with no records is skipped. Example: from stage 3 with no nodal loads but
            ' five located loads, stage 4 is skipped and stage 5 is shown. Stage 8 always ends the
            ' loop and moves on to 9 when KindGrav is 0, so the loop cannot run past it.
            Do While Info = 0
                Select Case KStage
                    Case 1
                        If Koption(3) = 0 Then
                            KStage = KStage + 1
                        Else
                            Info = 1
                        End If
                    Case 2
                        If NboundP = 0 Then
                            KStage = KStage + 1
                        Else
                            Info = 1
                        End If
                    Case 3
                        If NboundS = 0 Then
                            KStage = KStage + 1
                        Else
                            Info = 1
                        End If
                    Case 4
                        If Nforce = 0 Then
                            KStage = KStage + 1
                        Else
                            Info = 1
                        End If
                    Case 5
                        If NforceA = 0 Then
                            KStage = KStage + 1
                        Else
                            Info = 1
                        End If
                    Case 6
                        If Nsurf = 0 Then
                            KStage = KStage + 1
                        Else
                            Info = 1
                        End If
                    Case 7
                        If Nspring = 0 Then
                            KStage = KStage + 1
                        Else
                            Info = 1
                        End If
                    Case 8
                        If KindGrav = 0 Then
                            KStage = KStage + 1
                        End If
                        Info = 1
                End Select
            Loop
        End If

        ' A new stage starts scrolled to the top left with no pending change.
        Inum = 0
        Jnum = 0
        Kchange = 0
        Select Case KStage
            Case 1
                'ステージ1:節点データ
                PDatDisp()
            Case 2
                'ステージ2:節点固定条件データ
                BDatDisp()
            Case 3
                'ステージ3:面固定条件データ
                BSDatDisp()
            Case 4
                'ステージ4:荷重データ
                FDatDisp()
            Case 5
                'ステージ5:座標位置荷重データ
                FADatDisp()
            Case 6
                '分布荷重データ
                HDatDisp()
            Case 7
                'スプリングデータ
                SDatDisp()
            Case 8
                '自重倍率データ
                GDatDisp()
            ' After the last stage the next form opens and this one closes.
            Case 9
                Dim FormD4 As New AnIsoFDat4
                FormD4.Show()
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Returns to the previous form. Grid edits made since the last store are not written to the
    ''' arrays.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '前画面に戻る
        Dim FormD1 As New AnIsoFDat1
        FormD1.Show()
        Me.Close()
    End Sub

    ''' <summary>
    ''' On the coordinate stage this multiplies all coordinates by a number. On the other stages it
    ''' repeatedly asks for a source record and a destination range and copies the source's
    ''' attributes into each record of the range.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '一括してコピーする
        Dim COPY, NCOPY As Integer
        Dim NBASE As Integer = 0
        Dim Message As String = ""
        Dim Mess0, Mess1, Mess2 As String
        Dim ERR1 As String = "データ入力が間違っています！"
        Dim KARI As Integer
        Dim ItemV As Integer
        Dim YZ As String '入力文字
        Dim I, J, LOOP1, NLOOP As Integer
        Dim WX As Single

        ' The grid is stored first, so deleted rows are gone and NBASE is the count after the rows
        ' have been closed up.
        Select Case KStage
            Case 1 '節点データ
                PDatStore()
            Case 2 '節点固定条件
                BDatStore()
                Message = "拘束番号"
                NBASE = NboundP
            Case 3 '面拘束条件
                BSDatStore()
                Message = "拘束番号"
                NBASE = NboundS
            Case 4 '集中荷重
                FDatStore()
                Message = "荷重番号"
                NBASE = Nforce
            Case 5 '座標位置荷重
                FADatStore()
                Message = "荷重番号"
                NBASE = NforceA
            Case 6 '分布荷重
                HDatStore()
                Message = "荷重番号"
                NBASE = Nsurf
            Case 7 'スプリング
                SDatStore()
                Message = "荷重番号"
                NBASE = Nspring
        End Select

        If KStage = 1 Then
            '節点座標の一括掛算
            Mess1 = "座標値に一括掛算する定数値を入力してください。"
            Try
                YZ = InputBox(Mess1, "一括定数掛算")
                If YZ = "" Then Exit Sub
                WX = Val(YZ)
            Catch
                Exit Sub
            End Try
            ' Zero, including text that Val cannot read, leaves the coordinates unchanged.
            If WX = 0 Then Exit Sub
            For I = 1 To Npoint  'データのコピーと倍率掛算
                Xdata(I) = WX * Xdata(I)
                Ydata(I) = WX * Ydata(I)
                Zdata(I) = WX * Zdata(I)
            Next I
            ' NCOPY = 1 makes the redraw scroll back to the first row.
            NCOPY = 1
            GoTo ENTRY5
        End If

        Mess1 = "次の３項目を入力します。"
        Mess1 = Mess1 & vbCrLf & "  1)コピー元の" & Message
        Mess1 = Mess1 & vbCrLf & "  2)コピー先の開始" & Message
        Mess1 = Mess1 & vbCrLf & "  3)コピー先の終了" & Message
        Mess1 = Mess1 & vbCrLf & "先ず、コピー元の" & Message & "を入力してください。"
        Mess1 = Mess1 & vbCrLf & "終了させる場合は、-1を入れてください。"
        Mess1 = Mess1 & vbCrLf
        Mess2 = "データをコピーしました。"
        Mess2 = Mess2 & vbCrLf

        NLOOP = 0
        Do
            If NLOOP = 0 Then
                ' The first prompt shows only the instructions. Later prompts put the copied-data
                ' notice before them.
                Mess0 = Mess1 & vbCrLf 'メッセージのセット
            Else
                Mess0 = Mess2 & Mess1
            End If
            Mess0 = Mess0 & vbCrLf
            'コピー元の入力
            Try
                YZ = InputBox(Mess0, "一括コピー")
                ' An empty answer, which includes Cancel, ends the loop as -1 does, so the grid is
                ' redrawn with the copies made so far.
                If YZ = "" Then Exit Do
                COPY = CInt(Val(YZ))
            Catch
                Exit Do
            End Try
            ' A negative source number ends the loop and redraws the grid.
            If COPY < 0 Then Exit Do
            Mess0 = "次に、コピー先の開始" & Message & "を入力してください。"
            Try
                YZ = InputBox(Mess0, "一括コピー")
                If YZ = "" Then Exit Do
                NCOPY = CInt(Val(YZ))
            Catch
                Exit Do
            End Try
            Mess0 = "最後に、コピー先の終了" & Message & "を入力してください。"
            Try
                YZ = InputBox(Mess0, "一括コピー")
                If YZ = "" Then Exit Do
                KARI = CInt(Val(YZ))
            Catch
                Exit Do
            End Try
            ' The source, the first target and the last target must each lie between 1 and the
            ' record count. Any value outside that range shows the error and jumps straight to the
            ' redraw.
            For LOOP1 = 1 To 3
                Select Case LOOP1
                    Case 1
                        ItemV = COPY
                    Case 2
                        ItemV = NCOPY
                    Case 3
                        ItemV = KARI
                End Select
                If ItemV < 1 Or ItemV > NBASE Then
                    MsgBox(ERR1, MsgBoxStyle.OkOnly, "データエラー")
                    GoTo ENTRY5
                End If
            Next LOOP1
            ' A reversed range, with the end before the start, stops the dialog after an error
            ' message.
            If KARI < NCOPY Then
                MsgBox(ERR1, MsgBoxStyle.OkOnly, "データエラー")
                Exit Do
            End If

            'データのコピー
            Select Case KStage
                ' Example: source 3 with targets 5 to 7 gives rows 5, 6 and 7 the fixity flags and
                ' displacements of row 3, while their node numbers stay.
                Case 2
                    For I = NCOPY To KARI
                        For J = 1 To Ndim
                            JdirectP(I, J) = JdirectP(COPY, J)
                            VdirectP(I, J) = VdirectP(COPY, J)
                        Next J
                    Next I
                ' The face number, flags and displacements are copied, but each target keeps its
                ' element number.
                Case 3
                    For I = NCOPY To KARI
                        KBsurf(I, 2) = KBsurf(COPY, 2)
                        For J = 1 To Ndim
                            JdirectS(I, J) = JdirectS(COPY, J)
                            VdirectS(I, J) = VdirectS(COPY, J)
                        Next J
                    Next I
                ' Only the force components are copied; the target nodes stay.
                Case 4
                    '集中荷重一括コピー
                    For I = NCOPY To KARI
                        For J = 1 To Ndim
                            Force(I, J) = Force(COPY, J)
                        Next J
                    Next I
                ' The coordinates stay; only the force components are copied.
                Case 5
                    For I = NCOPY To KARI
                        For J = 1 To Ndim
                            ForceA(I, J) = ForceA(COPY, J)
                        Next J
                    Next I
                ' The face number and pressure are copied, but each target keeps its element
                ' number.
                Case 6
                    '分布荷重一括コピー
                    For I = NCOPY To KARI
                        KPsurf(I, 2) = KPsurf(COPY, 2)
                        Pnorm(I) = Pnorm(COPY)
                    Next I
                ' Spring constants and initial forces for all three axes are copied, but each
                ' target keeps its node numbers.
                Case 7
                    For I = NCOPY To KARI
                        For J = 1 To 3
                            Cspring(I, J) = Cspring(COPY, J)
                            Fspring(I, J) = Fspring(COPY, J)
                        Next J
                    Next I
            End Select
            ' From here on each prompt starts with the copied-data notice.
            NLOOP = 1
        Loop

' Reached after the multiply, after a range error and after the copy loop ends. The change flags
' are set because the arrays were edited directly, so the redraw below and a later store stay in
' step.
ENTRY5:

        'データ更新の表示
        KdataChange = 1
        Kchange = 1

        ' The redraw scrolls to the first destination record, or to the top when none was given.
        Inum = NCOPY - 1
        If Inum < 0 Then Inum = 0
        Jnum = DataGrid1.FirstDisplayedScrollingColumnIndex

        'データの再表示
        Select Case KStage
            Case 1
                '節点データ
                PDatDisp()
            Case 2
                '節点固定条件データ
                BDatDisp()
            Case 3
                '面固定条件データ
                BSDatDisp()
            Case 4
                '節点力データ
                FDatDisp()
            Case 5
                '座標位置荷重データ
                FADatDisp()
            Case 6
                '分布荷重データ
                HDatDisp()
            Case 7
                'スプリング支持データ
                SDatDisp()
        End Select

    End Sub

    ''' <summary>
    ''' The first stage depends on Koption. With Koption(2) set, the form starts with elements;
    ''' otherwise, with Koption(3) set, it starts with coordinates; otherwise it starts with nodal
    ''' constraints.
    ''' </summary>
    Private Sub AnIsoFDat2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'データ入力パート2

        '開始ステージの確認とKStageへのセット・データ表示
        If Koption(2) > 0 Then
            'あるときのみ
            KStage = 0
            EDatDisp()
        Else
            If Koption(3) > 0 Then
                KStage = 1
                PDatDisp()
            Else
                KStage = 2
                BDatDisp()
            End If
        End If
        ' Only SDatDisp writes to Label4, so it starts empty.
        Label4.Text = ""

    End Sub

    ''' <summary>
    ''' Ctrl+V in the grid pastes. Any key at all marks the grid as changed, so the next forward
    ''' step stores it.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        'キーが押されたとき
        If (e.Modifiers And Keys.Control) = Keys.Control AndAlso e.KeyCode = Keys.V Then PasteTreat()
        KdataChange = 1
        Kchange = 1
    End Sub

    ''' <summary>
    ''' The form sees keys first (KeyPreview): Ctrl+V on the grid goes to the grid's handler and no
    ''' further, and neither does the release of V, since Mono's grid starts a cell edit on either.
    ''' </summary>
    Private Sub AnIsoFDat2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If ActiveControl Is DataGrid1 AndAlso e.Control AndAlso e.KeyCode = Keys.V Then DataGrid1_KeyDown(DataGrid1, e) : e.SuppressKeyPress = True
    End Sub

    Private Sub AnIsoFDat2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' The release of V is swallowed only outside cell editing, so a V typed into a cell being
        ' edited still reaches that cell.
        If ActiveControl Is DataGrid1 AndAlso e.KeyCode = Keys.V AndAlso Not DataGrid1.IsCurrentCellInEditMode Then e.Handled = True
    End Sub

    ''' <summary>
    ''' A click counts as a change as well, so stores happen even when the user only clicked.
    ''' </summary>
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        'マウスが使われたとき
        KdataChange = 1
        Kchange = 1
    End Sub

    ''' <summary>
    ''' Puts the selected cells on the clipboard as tab-separated text, which PasteTreat splits on
    ''' tabs.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'データグリッドのコピー
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent())
    End Sub

    ''' <summary>
    ''' The paste starts at the selected cell, the same as Ctrl+V.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        'データグリッドへの貼り付け
        PasteTreat()
    End Sub

    ''' <summary>
    ''' Undoes the last paste, provided it was made on the stage now shown.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        '貼り付けの取消し
        CancelTreat()
    End Sub

End Class
