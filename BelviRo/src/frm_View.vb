''' <summary>
''' Displays one hour of a data file as a latitude-by-longitude grid. Load_File records the file,
''' fills the hour combo and shows hour 0; picking another hour calls Load_Hour, which rereads the
''' file and rebuilds the grid from RapFileControl's globals. Both paths hand their return code to
''' Show_Error, which shows one message for DEMO_REFUSED and another for any other negative value.
''' </summary>
Public Class frm_View

    Private pFile As String = ""
    Private pCsv As Boolean
    '//「お試し版」で1月１日以外のときの戻り値
    Friend Const DEMO_REFUSED As Integer = -100

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ofdZENVALORFile As New OpenFileDialog
        ofdZENVALORFile.Filter = _
            "SWTファイル(*.ZENVALOR;*.ZENVALOR)|*.zenvalor;*.zenvalor|SW2ファイル(*.SW2;*.SW2)|*.sw2;*.sw2|SW3ファイル(*.SW3;*.SW3)|*.sw3;*.sw3|CSVファイル(*.CSV;*.CSV)|*.csv;*.csv|すべてのファイル(*.*)|*.*"
        ofdZENVALORFile.Title = "開くファイルを選択してください"
        If ofdZENVALORFile.ShowDialog() = DialogResult.OK Then
            Show_Error(Load_File(ofdZENVALORFile.FileName.Trim()))
        End If
    End Sub

    '// 読めないとき、「お試し版」で1月１日以外のときのメッセージ
    Private Sub Show_Error(ByVal aRtn As Integer)
        If aRtn = DEMO_REFUSED Then
            MessageBox.Show("「お試し版」のため１月１日以外は選択できません。", "「お試し版」", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf aRtn < 0 Then
            MessageBox.Show("ファイルが読み込めません。", "「データ表示」", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    '// ファイルの時間数を取得し、0時間目を表示
    Friend Function Load_File(ByVal aFile As String) As Integer
        Dim pCnt As Integer = 1
        pFile = aFile
        txtFile.Text = aFile
        '// CSVは1時間分
        pCsv = RapFileControl.Get_File_GetExtension(aFile).ToUpper() = ".CSV"
        If pCsv = False Then
            pCnt = RapFileControl.Get_TimeIndex_MaxCount(aFile)
        End If
        cmbTime.Items.Clear()
        For i As Integer = 0 To pCnt - 1
            cmbTime.Items.Add(i)
        Next
        ' With a count of zero the combo stays empty, but hour 0 is still requested below.
        If pCnt > 0 Then cmbTime.SelectedIndex = 0
        Return Load_Hour(0)
    End Function

    '// 指定時間のデータをグリッドに表示（読めないときはグリッドなし）
    Friend Function Load_Hour(ByVal aHour As Integer) As Integer
        Dim pRtn As Integer
        ' A CSV file is always read as hour 0, whatever aHour is.
        If pCsv = True Then
            pRtn = RapFileControl.FileRead_RAP_Data(pFile, 0)
        Else
            pRtn = RapFileControl.Read_RAP_DataFile(pFile, RapFileControl.Get_UserPath() & "\ZENVALOR_Temp.CSV", aHour, 0)
        End If
        DataGridView1.Columns.Clear()
        lblDateTime.Text = ""
        ' The grid and date label are cleared before this check, so a failed read leaves both
        ' empty.
        If pRtn < 0 Then Return pRtn
        '「お試し版」の場合は、1月１日のみ
        If mocComParameter.gVersion_Demo = True And (RapFileControl.gRAP_DateTime.Substring(5, 2) <> "01" Or RapFileControl.gRAP_DateTime.Substring(8, 2) <> "01") Then
            System.IO.File.Delete(RapFileControl.Get_UserPath() + "\ZENVALOR_Temp.BIN")
            System.IO.File.Delete(RapFileControl.Get_UserPath() + "\ZENVALOR_Temp.CSV")
            Return DEMO_REFUSED
        End If

        lblDateTime.Text = RapFileControl.gRAP_DateTime
        DataGridView1.Columns.Add("Ido", "緯度＼経度")
        For j As Integer = 0 To RapFileControl.gKeido_Cnt - 1
            Dim pCol As New DataGridViewTextBoxColumn
            pCol.HeaderText = RapFileControl.gKeido_XYData(j).ToString("0.0000")
            '// FillWeightの合計は65535まで（経度が多いとき）
            pCol.FillWeight = 1
            DataGridView1.Columns.Add(pCol)
        Next
        For i As Integer = 0 To RapFileControl.gIdo_Cnt - 1
            ' The row has gKeido_Cnt + 1 slots: slot 0 holds the latitude label and slot j + 1 the
            ' value at longitude j, matching the columns added above.
            Dim pRow(RapFileControl.gKeido_Cnt) As Object
            pRow(0) = RapFileControl.gIdo_XYData(i).ToString("0.0000")
            For j As Integer = 0 To RapFileControl.gKeido_Cnt - 1
                pRow(j + 1) = RapFileControl.gRAP_Data(i, j)
            Next
            DataGridView1.Rows.Add(pRow)
        Next
        Return 0
    End Function

    Private Sub cmbTime_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTime.SelectionChangeCommitted
        ' The combo index is the hour itself, since Load_File adds items 0 to count − 1.
        Show_Error(Load_Hour(cmbTime.SelectedIndex))
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
End Class
