' Lets the user pick a data file with an open or save dialog, chosen by InOut, then reads, writes
' or converts that file, records it in the recent-file list and closes the form. Either dialog's
' FileOk handler sets KfileOK to 1, any failure sets it back to 0, and each later step checks it,
' so a cancelled dialog or a failed read skips everything after it. InOut 0 loads a data file
' through DfileInputU, 1 writes the current model through DfileOutU, and 2 converts an AnIsoTherm
' file into the model globals through AnIsoThermFileInU.
Imports System.Windows.Forms
Imports System.IO

Public Class AnalDat6
    ' The thermal file's reader, kept here so that DfileIn2 can close it when reading fails.
    Dim rFileKey As StreamReader

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets kh to -1 after showing its own message when the header or element kind is refused, and
    ''' to 0 otherwise. Other malformed input throws to the caller with the reader still open.
    ''' Arrays are filled from index 1.
    ''' </summary>
    Public Sub AnIsoThermFileInU(fxx As String, ByRef kh As Integer)
        kh = 0
        rFileKey = New StreamReader(fxx)
        Dim sLine As String
        Dim arrDatum As String()
        sLine = rFileKey.ReadLine()
        arrDatum = sLine.Split(","c)
        ' The first line must hold the label in field 0 and the program name in field 1.
        If arrDatum(0) <> "プログラム名" Then
            MsgBox("本ソフトのUTF-8データファイルとは違います！", MsgBoxStyle.OkOnly, "データエラー")
            kh = -1
            rFileKey.Close()
            Exit Sub
        End If

        If arrDatum(1) <> "AnIsoTherm" Then
            MsgBox("データファイルが違います！", MsgBoxStyle.OkOnly, "データエラー")
            kh = -1
            rFileKey.Close()
            Exit Sub
        End If

        sLine = rFileKey.ReadLine()
        arrDatum = sLine.Split(","c)
        KindElem = CInt(arrDatum(1))
        Dim j As Integer
        Dim k As Integer

        ' Only kind 0 is accepted, and k = 20 nodes per element then drives the element loop.
        If KindElem = 0 Then
            k = 20
        Else
            MsgBox("六面体要素以外は使用できません！", MsgBoxStyle.OkOnly, "データエラー")
            ' The model in memory keeps its hexahedra.
            KindElem = 0
            kh = -1
            rFileKey.Close()
            Exit Sub
        End If

        Title = rFileKey.ReadLine()
        sLine = rFileKey.ReadLine()
        arrDatum = sLine.Split(","c)
        Npoint = CInt(arrDatum(1))
        sLine = rFileKey.ReadLine()
        arrDatum = sLine.Split(","c)
        Nelem = CInt(arrDatum(1))
        sLine = rFileKey.ReadLine()
        arrDatum = sLine.Split(","c)
        Nmat = CInt(arrDatum(1))
        ' ReDim without Preserve discards the previous model. Index 0 of each array stays unused.
        ReDim NNelem(Nelem, 20)
        ReDim NumMat(Nelem)
        ReDim Xdata(Npoint)
        ReDim Ydata(Npoint)
        ReDim Zdata(Npoint)

        ' If the marker never appears, ReadLine returns Nothing at end of file and Split throws,
        ' which DfileIn2 catches.
        Do
            sLine = rFileKey.ReadLine()
            arrDatum = sLine.Split(","c)
        Loop While arrDatum(0) <> "初期値データの有無"
        sLine = rFileKey.ReadLine()
        Dim i As Integer

        For i = 1 To Nelem
            sLine = rFileKey.ReadLine()
            arrDatum = sLine.Split(","c)
            NumMat(i) = CInt(arrDatum(1))

            ' The element's first line holds the material number in field 1 and nodes 1 to 10 in
            ' fields 2 to 11.
            For j = 1 To 10
                NNelem(i, j) = CInt(arrDatum(j + 1))
            Next j

            If k > 10 Then
                sLine = rFileKey.ReadLine()
                arrDatum = sLine.Split(","c)

                ' The continuation line starts at field 0, so node 11 comes from field 0 and node
                ' 20 from field 9.
                For j = 11 To k
                    NNelem(i, j) = CInt(arrDatum(j - 11))
                Next j

            End If

        Next i

        sLine = rFileKey.ReadLine()

        For i = 1 To Npoint
            sLine = rFileKey.ReadLine()
            arrDatum = sLine.Split(","c)
            Xdata(i) = CSng(arrDatum(1))
            Ydata(i) = CSng(arrDatum(2))
            Zdata(i) = CSng(arrDatum(3))
        Next i

        rFileKey.Close()

        ' Only geometry and material numbers are read, so load, support and spring counts restart
        ' at zero and the material property arrays are recreated zeroed, sized by Nmat.
        NboundP = 0
        NboundS = 0
        Nforce = 0
        NforceA = 0
        Nsurf = 0
        Nspring = 0
        KindGrav = 0
        KindRevF = 0
        Ndim = 3
        Mprop = 10
        Ngaus = 3
        ReDim SpecWeight(Nmat)
        ReDim EJoung(Nmat, 3)
        ReDim Gshear(Nmat, 3)
        ReDim Rnyu(Nmat, 3)
    End Sub

    ''' <summary>
    ''' When Koption(1) &gt; 0, a .bak copy is made before reading. Any older copy is deleted first
    ''' because File.Copy throws if the target exists.
    ''' </summary>
    Private Sub DfileIn()
        Dim fyu As String = ""
        If Koption(1) > 0 Then

            FileName(Fm, fyu)
            fyu = fyu & ".bak"
            If (File.Exists(fyu)) = True Then
                File.Delete(fyu)
            End If
            File.Copy(Fm, fyu)

        End If

        Dim ErrCom As Integer = 0
        Try
            DfileInputU(Fm)
            KdataChange = 0
        Catch ex As Exception
            ErrCom = -1
        End Try

        ' Clearing KfileOK makes Load skip the recent list and TmpFileOut.
        If ErrCom < 0 Then
            KfileOK = 0
            MsgBox("入力データファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' On success, Fm becomes the FileName result plus "F.dat" instead of the AnIsoTherm file.
    ''' KdataChange 1 marks the model unsaved, and Load then records the new name.
    ''' </summary>
    Private Sub DfileIn2()
        Dim fyu As String = ""

        FileName(Fm, fyu)

        Dim ErrCom As Integer = 0

        Try
            AnIsoThermFileInU(Fm, ErrCom)

            ' The reader has already shown its own message here, so the generic read-error message
            ' is not shown. KfileOK 0 keeps the refused file off the recent list.
            If ErrCom < 0 Then
                KfileOK = 0
                Exit Sub
            End If

        Catch ex As Exception
            ' The null-conditional call covers a failure before any reader was created.
            rFileKey?.Close()
            ErrCom = -1
        End Try

        If ErrCom < 0 Then
            KfileOK = 0
            MsgBox("入力データファイルを読み込めません！", MsgBoxStyle.OkOnly, "ファイルエラー")
            Me.Close()
            Exit Sub
        End If

        If ErrCom = 0 Then
            KdataChange = 1
            Fm = fyu & "F.dat"
            MsgBox("AnIsoThermファイルをAnIsoFEMファイルに変換しました。" & Cr & "保存が必要です!", MsgBoxStyle.OkOnly, "ファイル変換終了")
        End If

    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        KfileOK = 1
    End Sub

    Private Sub SaveFileDialog1_FileOk(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        KfileOK = 1
    End Sub

    Private Sub AnalDat6_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If Fm = "" Then TmpFileIn()
        ' A cancelled dialog raises no FileOk, so KfileOK stays 0 and nothing further runs.
        KfileOK = 0

        If InOut = 0 Or InOut = 2 Then
            OpenFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
            OpenFileDialog1.FilterIndex = 2
            OpenFileDialog1.FileName = Fm
            OpenFileDialog1.ShowDialog()

            If KfileOK > 0 Then
                Fm = OpenFileDialog1.FileName
                ' Opening and closing a reader checks that the file is readable before any
                ' parsing. On failure, Close is requested but the method continues, and KfileOK 0
                ' skips the remaining steps.
                Try
                    Dim rdr As StreamReader
                    rdr = New StreamReader(Fm)
                    rdr.Close()
                Catch ex As Exception
                    KfileOK = 0
                    MsgBox("指定されたデータファイルが開けません！", MsgBoxStyle.OkOnly, "オープンエラー")
                    Me.Close()
                End Try
            End If
        Else
            SaveFileDialog1.Filter = "すべてのファイル(*.*)|*.*|データファイル(*.dat)|*.dat"
            SaveFileDialog1.FilterIndex = 2
            SaveFileDialog1.FileName = Fm
            SaveFileDialog1.CreatePrompt = True
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.ShowDialog()

            If KfileOK > 0 Then
                Fm = SaveFileDialog1.FileName
            End If
        End If

        If KfileOK > 0 Then
            Select Case InOut
                Case 0
                    DfileIn()
                Case 1
                    DfileOutU(Fm)
                    KdataChange = 0
                Case 2
                    DfileIn2()
            End Select

            ' A file that was refused or could not be read (KfileOK 0) is neither listed nor kept.
            If KfileOK > 0 Then
                ' Comparing with the entry at index 1 avoids re-adding the same name. UFileA(0)
                ' holds the name handed to UFileAddA.
                If Fm <> UFileA(1) Then
                    UFileA(0) = Fm
                    UFileAddA()
                    KnewUFileA = 1
                End If

                Fy = ""
                TmpFileOut()
            End If

        End If

        ' Reached on every path, so the form closes whether the file was handled or not.
        Me.Close()
    End Sub

End Class
