''' <summary>
''' Deletes the elements from a first to a last number, the nodes that only they used and every
''' condition on those nodes and elements; what remains is numbered again without gaps.
''' </summary>
Public Class FEM3Del1

    ''' <summary>
    ''' Renumbers the model: node i becomes NewNo(i) and element i becomes NewEl(i), 0 meaning
    ''' removed. Restraints, nodal loads and springs on a removed node and surface restraints and
    ''' pressures on a removed element are dropped; the rest follow the new numbers. Several nodes
    ''' may take the same new number (the join's merge); the lowest of them gives the coordinates.
    ''' Loads at coordinates and materials stay as they are.
    ''' </summary>
    Friend Shared Sub ModelPack(ByVal NewNo() As Integer, ByVal NewEl() As Integer)
        Dim i, j, n As Integer
        Dim Kold() As Integer
        '拘束節点
        Kold = KeptRows(NboundP, Function(k) NewNo(NrestP(k)) > 0, n)
        NrestP = PickRows(NrestP, Kold, n)
        JdirectP = PickRows(JdirectP, Kold, n)
        VdirectP = PickRows(VdirectP, Kold, n)
        NboundP = n
        For i = 1 To NboundP
            NrestP(i) = NewNo(NrestP(i))
        Next i
        '拘束面
        Kold = KeptRows(NboundS, Function(k) NewEl(KBsurf(k, 1)) > 0, n)
        KBsurf = PickRows(KBsurf, Kold, n)
        JdirectS = PickRows(JdirectS, Kold, n)
        VdirectS = PickRows(VdirectS, Kold, n)
        NboundS = n
        For i = 1 To NboundS
            KBsurf(i, 1) = NewEl(KBsurf(i, 1))
        Next i
        '荷重節点
        Kold = KeptRows(Nforce, Function(k) NewNo(KPforce(k)) > 0, n)
        KPforce = PickRows(KPforce, Kold, n)
        Force = PickRows(Force, Kold, n)
        Nforce = n
        For i = 1 To Nforce
            KPforce(i) = NewNo(KPforce(i))
        Next i
        '表面分布荷重
        Kold = KeptRows(Nsurf, Function(k) NewEl(KPsurf(k, 1)) > 0, n)
        KPsurf = PickRows(KPsurf, Kold, n)
        Pnorm = PickRows(Pnorm, Kold, n)
        Nsurf = n
        For i = 1 To Nsurf
            KPsurf(i, 1) = NewEl(KPsurf(i, 1))
        Next i
        'バネ支持（節点2が0なら地面）
        Kold = KeptRows(Nspring, Function(k) NewNo(KPspring(k, 1)) > 0 And (KPspring(k, 2) = 0 OrElse NewNo(KPspring(k, 2)) > 0), n)
        KPspring = PickRows(KPspring, Kold, n)
        Cspring = PickRows(Cspring, Kold, n)
        Fspring = PickRows(Fspring, Kold, n)
        Nspring = n
        For i = 1 To Nspring
            For j = 1 To 2
                If KPspring(i, j) > 0 Then KPspring(i, j) = NewNo(KPspring(i, j))
            Next j
        Next i
        '要素（残る要素の番号は元の順）
        Kold = KeptRows(Nelem, Function(k) NewEl(k) > 0, n)
        NNelem = PickRows(NNelem, Kold, n)
        NumMat = PickRows(NumMat, Kold, n)
        Nelem = n
        For i = 1 To Nelem
            For j = 1 To 20
                NNelem(i, j) = NewNo(NNelem(i, j))
            Next j
        Next i
        '節点座標（同じ番号になる節点は小さい番号の座標）
        ReDim Kold(Npoint)
        n = 0
        For i = Npoint To 1 Step -1
            If NewNo(i) > 0 Then
                Kold(NewNo(i)) = i
                If NewNo(i) > n Then n = NewNo(i)
            End If
        Next i
        Xdata = PickRows(Xdata, Kold, n)
        Ydata = PickRows(Ydata, Kold, n)
        Zdata = PickRows(Zdata, Kold, n)
        Npoint = n
        NboundPb = NboundP
        NboundSb = NboundS
        Nforceb = Nforce
        Nsurfb = Nsurf
        Nspringb = Nspring
    End Sub

    ''' <summary>
    ''' The rows 1..Nrow for which Keep is true, in order; n is their number.
    ''' </summary>
    Private Shared Function KeptRows(ByVal Nrow As Integer, ByVal Keep As Func(Of Integer, Boolean), ByRef n As Integer) As Integer()
        Dim i As Integer
        Dim Kold(Nrow) As Integer
        n = 0
        For i = 1 To Nrow
            If Keep(i) Then
                n = n + 1
                Kold(n) = i
            End If
        Next i
        Return Kold
    End Function

    ''' <summary>
    ''' A new array of the same kind and width whose row k (1..n) is row Kold(k) of a. An array
    ''' never sized (a count that stayed 0) stays Nothing.
    ''' </summary>
    Friend Shared Function PickRows(ByVal a As Array, ByVal Kold() As Integer, ByVal n As Integer) As Array
        Dim i, j As Integer
        Dim b As Array
        If a Is Nothing Then Return Nothing
        If a.Rank = 1 Then
            b = Array.CreateInstance(a.GetType.GetElementType, n + 1)
            For i = 1 To n
                b.SetValue(a.GetValue(Kold(i)), i)
            Next i
        Else
            b = Array.CreateInstance(a.GetType.GetElementType, n + 1, a.GetLength(1))
            For i = 1 To n
                For j = 1 To a.GetUpperBound(1)
                    b.SetValue(a.GetValue(Kold(i), j), i, j)
                Next j
            Next i
        End If
        Return b
    End Function

    Private Sub FEM3Del1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = Str(Nelem)
        TextBox2.Text = Str(Nelem)
        TextBox3.Text = Str(Nelem)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '設定
        Dim i, j, Ne1, Ne2, n, Npoint0 As Integer
        Dim Kuse(), NewNo(), NewEl() As Integer
        Dim Msg As String
        Ne1 = Val(TextBox1.Text)
        Ne2 = Val(TextBox2.Text)
        If Ne1 < 1 Or Ne2 < Ne1 Or Ne2 > Nelem Then
            MsgBox("要素番号が範囲外です！（1～" & LTrim(Str(Nelem)) & "）", , "データエラー")
            Exit Sub
        End If
        '節点の使用区分（1:残る要素が使用 -1:削除要素だけが使用）
        ReDim Kuse(Npoint), NewNo(Npoint), NewEl(Nelem)
        n = 0
        For i = 1 To Nelem
            If i < Ne1 Or i > Ne2 Then
                n = n + 1
                NewEl(i) = n
                For j = 1 To 20
                    Kuse(NNelem(i, j)) = 1
                Next j
            Else
                For j = 1 To 20
                    If Kuse(NNelem(i, j)) = 0 Then Kuse(NNelem(i, j)) = -1
                Next j
            End If
        Next i
        '節点番号の詰め直し（要素が使用しない既存の節点は残す）
        n = 0
        For i = 1 To Npoint
            If Kuse(i) >= 0 Then
                n = n + 1
                NewNo(i) = n
            End If
        Next i
        Npoint0 = Npoint
        ModelPack(NewNo, NewEl)
        KdataChange = 1
        Msg = "要素" & Str(Ne1)
        If Ne2 > Ne1 Then Msg = Msg & " ～" & Str(Ne2)
        MsgBox(Msg & " と節点" & Str(Npoint0 - Npoint) & " 個を削除しました。" & Cr &
               "要素数" & Str(Nelem) & "、節点数" & Str(Npoint) & Cr & "入力データファイルへの保存が必要です!", , "要素の削除終了")
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '中止
        Me.Close()
    End Sub
End Class
