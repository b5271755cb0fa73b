''' <summary>
''' Shows a read-only summary of the extraction settings, built entirely from shared globals, and
''' reports the user's answer through gOk_CancelFlag, which OK sets to True and Cancel to False
''' before closing.
''' </summary>
Public Class frm_Kakunin

    '/// <summary>抽出変換の設定内容を表示する</summary>
    Private Sub frm_Kakunin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sOnOff() As String = {"しない", "する"}
        Dim sDir() As String = {"フォルダなし", "緯度別フォルダ", "経度別フォルダ"}
        Dim sMsg As String

        Me.Location = gLocationXY
        sMsg = "ファイル種別：" & glblSubFile & vbCrLf
        sMsg &= "変換元：" & glblDir & vbCrLf
        sMsg &= "出力先：" & glblDir2 & vbCrLf
        sMsg &= "出力形式：" & glblOutType & vbCrLf
        ' The folder line appears only for output type 1 and the mesh line only for type 2;
        ' glblOutTimeDirType must be 0 to 2 to index sDir.
        If glblOutTypeIdx = 1 Then sMsg &= "保存フォルダ：" & sDir(glblOutTimeDirType) & vbCrLf
        If glblOutTypeIdx = 2 Then sMsg &= "メッシュ点数：緯度 " & glblDIdo & " × 経度 " & glblDKeido & vbCrLf
        sMsg &= "抽出期間：" & glblDateSt & " ～ " & glblDateEd & vbCrLf
        sMsg &= "緯度：" & glblIdoSt & " ～ " & glblIdoEd & " (" & gtxtIdoCnt & "点)" & vbCrLf
        sMsg &= "経度：" & glblKeidoSt & " ～ " & glblKeidoEd & " (" & gtxtKeidoCnt & "点)" & vbCrLf
        ' Both index globals must be 0 or 1, picking "しない" or "する"; any other value throws here.
        sMsg &= glblJapan2World & "：" & sOnOff(glblJapan2WorldIdx) & vbCrLf
        sMsg &= glblDelFlag & "：" & sOnOff(glblDelFlagIdx)
        Me.lblKakunin.Text = sMsg
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        gOk_CancelFlag = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        gOk_CancelFlag = False
        Me.Close()
    End Sub
End Class
